' Maps one row of [dbo].[TransPalletPrintJob] onto a DataRow held in mDataRow and exposes it
' through typed properties: the foreign keys, the deleted date, the network share, the creation
' time and the concurrency stamp, plus lazily loaded related records. Saves, deletes, delete
' checks, checked-list saves, ListAsDataTable, FetchDataSet and the generic operations first
' branch on the client type. Desktop and web clients hand the whole call to DalvaVanProvider, and
' any other client builds SQL here and runs it through Torvovia.Core.Data inside the instance's
' transaction. An update needs the oldId and ConcurTimeStamp read with the row, because the UPDATE
' matches on both and the new stamp and identity come back through output parameters. The nested
' FilterArguments class feeds the queries, and FieldNames lists the columns in the order
' OpenRecordSelect reads them.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Data record for one pallet card print job, linking a transaction header, pallet, card type, card
''' format and printer with a network share. Field values live in mDataRow. Desktop and web clients
''' send saves, deletes and lists through DalvaVanProvider, while other clients run SQL directly.
''' </summary>
<DataContract()>
Public Class TransPalletPrintJob
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Doubles as the TransHeaderid column name. The property, the INSERT column list, the save
    ''' parameter, the filter property and the data table column all use it. The INSERT VALUES list,
    ''' GetPropertysFieldName and FieldNames spell the name out instead, so the constant and those
    ''' literals must stay equal.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransHeaderid"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which is the text that appears in the "Unable
    ''' to open ..." exceptions of the related-record properties and in the delete guard message.
    ''' </summary>
    Public Const ClassNameToText As String = "Trans Pallet Print Job"
    ''' <summary>
    ''' Key under which every FilterArguments property stores its filter value, and the table the
    ''' RadPropertyKey attributes tie each property to.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TransPalletPrintJob]"

#Region " Class Level Variables "

    ''' <summary>
    ''' Caches for the related records, one per foreign key. Each is created on first access by its
    ''' property, re-synchronised whenever the matching key no longer equals the cached record's ID,
    ''' and reset to Nothing when opening fails.
    ''' </summary>
    Private _transHeader As TransHeader
    Private _pallet As Pallet
    Private _palletCardType As PalletCardType
    Private _palletCardFormat As PalletCardFormat
    Private _printer As Printer
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Class Constructor"


#End Region

#Region "Constants"
    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches the one this instance read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the non-provider path of ListAsDataTable. CreateCommand combines it with the
    ''' where clause built from the filter arguments and with LIST_SQL_ORDER_BY; the second column
    ''' is aliased to the display caption "Trans Headerid".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransPalletPrintJobId, TransHeaderid As [Trans Headerid] FROM [dbo].[TransPalletPrintJob]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransHeaderid"
#End Region

#Region "Shared Factory Methods & Properties"

    ''' <summary>
    ''' Base-class code calls this to get filter arguments of this class's own type, so the default
    ''' DeletedDate parameter added by the FilterArguments constructor is already present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TransPalletPrintJob.FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name. Only ID differs,
    ''' mapping to TransPalletPrintJobId; a related-record property such as Pallet, as opposed to
    ''' PalletId, has no case and throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim s As String = Nothing
        Select Case m.Name
            Case "ID"
                s = "TransPalletPrintJobId"
            Case "TransHeaderid"
                s = "TransHeaderid"
            Case "PalletId"
                s = "PalletId"
            Case "PalletCardTypeId"
                s = "PalletCardTypeId"
            Case "PalletCardFormatId"
                s = "PalletCardFormatId"
            Case "PrinterId"
                s = "PrinterId"
            Case "DeletedDate"
                s = "DeletedDate"
            Case "NetworkShare"
                s = "NetworkShare"
            Case "CreatedDateTime"
                s = "CreatedDateTime"
            Case "ConcurTimeStamp"
                s = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return s
    End Function

#End Region

#Region " Class Properties & Methods "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Consists only of TransHeaderid as text, so a job on header 1207 describes itself as "1207",
    ''' and ToString returns the same. Two jobs on one header therefore give equal descriptions.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim sb = New StringBuilder()

            If (sb.Length > 0) Then
                sb.Append(", ")
            End If

            sb.Append(Me.TransHeaderid.ToString())

            Return sb.ToString()
        End Get

    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the TransHeaderid column, while PrimaryKeyFieldName
    ''' and ValueMember name TransPalletPrintJobId, so list bindings show the header id and carry
    ''' the job id as the value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TransPalletPrintJobId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "TransPalletPrintJobId"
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

    ''' <summary>
    ''' A DBNull key reads as 0, the value OpenRecord refuses and the RecordData setter treats as
    ''' "new". Assigning Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("TransPalletPrintJobId")) Then
                Return 0
            Else
                Return mDataRow("TransPalletPrintJobId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransPalletPrintJobId") = DBNull.Value
            Else
                mDataRow("TransPalletPrintJobId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the stored object implicitly to Integer. The column defaults to 0 and
    ''' the setter only accepts Integer, so DBNull reaches this column only through RecordData or a
    ''' loaded row.
    ''' </summary>
    <DisplayName("Trans Headerid"), RadPropertyKey(TABLE_NAME, "TransHeaderid")>
    <Required(ErrorMessage:="Trans Headerid is required")>
    <UIHint("DDLTransHeaders")> _
    Public Property TransHeaderid() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a TransHeader opened on the current TransHeaderid, sharing this instance's system
    ''' arguments and transaction, so reads happen inside the same transaction as this job's save.
    ''' </summary>
    Public ReadOnly Property TransHeader() As TransHeader
        Get
            ' The first access creates a blank record so the comparison below always has an ID to
            ' read.
            If _transHeader Is Nothing Then
                _transHeader = New TransHeader(Me.mSysArgs, Me.mDbTransaction)
                _transHeader.AddNew()
            End If

            With _transHeader
                ' Reloads only when the key changed. For example, with record 17 cached and
                ' TransHeaderid set to 42, record 42 is opened; a second access with 42 unchanged
                ' returns the cache without a query.
                If CInt(.ID) <> Me.TransHeaderid Then
                    ' -1 is the "nothing chosen" key: a blank new record is returned instead of
                    ' reading the database.
                    If Me.TransHeaderid = -1 Then
                        .AddNew()
                    Else
                        Dim r = .OpenRecord(Me.TransHeaderid)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next access start over
                            ' with a fresh blank record rather than reuse one left half-open by
                            ' the failed OpenRecord.
                            _transHeader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _transHeader
        End Get
    End Property
    <DisplayName("Pallet"), RadPropertyKey(TABLE_NAME, "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")> _
    Public Property PalletId() As Integer
        Get
            Return mDataRow("PalletId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-resync pattern as TransHeader. PalletId defaults to -1 in mDataTableInit, so
    ''' on a new job this returns a blank Pallet until a real id is assigned.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
                _pallet.AddNew()
            End If

            With _pallet
                If CInt(.ID) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim r = .OpenRecord(Me.PalletId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property
    <DisplayName("Pallet Card Type"), RadPropertyKey(TABLE_NAME, "PalletCardTypeId")>
    <Required(ErrorMessage:="Pallet Card Type is required")>
    <UIHint("DDLPalletCardTypes")> _
    <RadListFilterAttribute(True, 0)>
    Public Property PalletCardTypeId() As Integer
        Get
            Return mDataRow("PalletCardTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletCardTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-resync pattern as TransHeader. PalletCardTypeId also defaults to -1, which
    ''' yields a blank PalletCardType on a new job.
    ''' </summary>
    Public ReadOnly Property PalletCardType() As PalletCardType
        Get
            If _palletCardType Is Nothing Then
                _palletCardType = New PalletCardType(Me.mSysArgs, Me.mDbTransaction)
                _palletCardType.AddNew()
            End If

            With _palletCardType
                If CInt(.ID) <> Me.PalletCardTypeId Then
                    If Me.PalletCardTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim r = .OpenRecord(Me.PalletCardTypeId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletCardType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletCardType
        End Get
    End Property
    <DisplayName("Pallet Card Format"), RadPropertyKey(TABLE_NAME, "PalletCardFormatId")>
    <Required(ErrorMessage:="Pallet Card Format is required")>
    <UIHint("DDLPalletCardFormats")> _
    <RadListFilterAttribute(True, 0)>
    Public Property PalletCardFormatId() As Integer
        Get
            Return mDataRow("PalletCardFormatId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletCardFormatId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-resync pattern as TransHeader. PalletCardFormatId defaults to -1, so a new
    ''' job gets a blank PalletCardFormat here.
    ''' </summary>
    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(Me.mSysArgs, Me.mDbTransaction)
                _palletCardFormat.AddNew()
            End If

            With _palletCardFormat
                If CInt(.ID) <> Me.PalletCardFormatId Then
                    If Me.PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim r = .OpenRecord(Me.PalletCardFormatId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletCardFormat
        End Get
    End Property
    <DisplayName("Printer"), RadPropertyKey(TABLE_NAME, "PrinterId")>
    <Required(ErrorMessage:="Printer is required")>
    <UIHint("DDLPrinters")> _
    <RadListFilterAttribute(True, 0)>
    Public Property PrinterId() As Integer
        Get
            Return mDataRow("PrinterId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PrinterId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-resync pattern as TransHeader, driven by PrinterId. PrinterId defaults to 0
    ''' rather than -1, so the -1 branch applies only when -1 is assigned explicitly.
    ''' </summary>
    Public ReadOnly Property Printer() As Printer
        Get
            If _printer Is Nothing Then
                _printer = New Printer(Me.mSysArgs, Me.mDbTransaction)
                _printer.AddNew()
            End If

            With _printer
                If CInt(.ID) <> Me.PrinterId Then
                    If Me.PrinterId = -1 Then
                        .AddNew()
                    Else
                        Dim r = .OpenRecord(Me.PrinterId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _printer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _printer
        End Get
    End Property
    ''' <summary>
    ''' The getter returns the stored value as is. The setter keeps RecordIsDeleted in step with the
    ''' date.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' Nothing for a Date is DateTime.MinValue. It is normalised to EmptyDateValue, so "no
            ' date" is stored in one form only.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' Any date other than EmptyDateValue marks the record deleted. Setting today's date
            ' sets RecordIsDeleted to True, and setting Nothing or EmptyDateValue sets it back to
            ' False.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' The StringLength and Required attributes are read by whatever consumes data annotations;
    ''' ValidateRecord separately checks only for an empty value.
    ''' </summary>
    <DisplayName("Network Share"), RadPropertyKey(TABLE_NAME, "NetworkShare")>
    <StringLength(500)>
    <Required(ErrorMessage:="Network Share is required")> _
    Public Property NetworkShare() As String
        Get
            Return mDataRow("NetworkShare")
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are stripped, so "  share  " is stored as "share". VB's Trim
            ' turns Nothing into "", which ValidateRecord then reports as missing.
            mDataRow("NetworkShare") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Read-only here: AddNew sets it to the current local time, and neither the INSERT nor the
    ''' save parameters include it, so whatever the database holds for this column is not written
    ''' from this property.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' DBNull comes back as Nothing, i.e. DateTime.MinValue, not as an exception.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    ''' The stamp read with the row. The UPDATE matches on it, and both save commands write the
    ''' database's new stamp back into it after a successful save.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts an unsaved record. A fresh row from CreateDataRow carries the column defaults set in
    ''' mDataTableInit. oldId returns to 0 so no later update can target the previous row. The
    ''' deleted date is reset and the deleted flag cleared. Cached related records are kept, but the
    ''' next access to each re-synchronises it, because its key has changed.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        oldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the key and oldId and marks the record new,
    ''' so the next SaveRecord inserts a copy under a fresh identity. The old ConcurTimeStamp stays
    ''' in the row, but an insert only reads the stamp back, never sends it.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        oldId = 0

        mDataRow("TransPalletPrintJobId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without querying. Any other value goes through CInt, so the string "12"
    ''' is checked as id 12 and a non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As TransPalletPrintJob.FilterArguments = New TransPalletPrintJob.FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With

            Return RecordExists(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' Builds a throwaway instance only to get a blank row that already has this class's column
    ''' defaults. The base overload uses that row, together with the column list from FieldNames, to
    ''' initialise the row passed in.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim tempDataRow As DataRow = New TransPalletPrintJob(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, tempDataRow, TransPalletPrintJob.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return TransPalletPrintJob.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' The guard makes 0 and Nothing (CInt(Nothing) is 0) return InvalidOperation without touching
    ''' the database. DBNull is not caught here and makes CInt throw InvalidCastException.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New TransPalletPrintJob.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row as an insert when mbIsNew is set and as an update otherwise. The
    ''' chosen action is also the event that is broadcast and audited.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim retStatus As IMethodResult
        Dim objectEvent As IObjectEvents.zalbeRexAction
        Dim rtn As IMethodResult = New MethodResult

        If Me.mbIsNew Then
            objectEvent = IObjectEvents.zalbeRexAction.AddRecord
        Else
            objectEvent = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' Desktop and web clients hand the whole save to DalvaVanProvider. Local validation, the
        ' concurrency check, the audit and AcceptChanges run only for the other client types.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim result As MethodResult = New MethodResult
                ' On failure the provider reports its reason through result.ErrorMessage, and the
                ' result is marked Failed with no broadcast.
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcasting uses Me.ID as it stands after the provider call returns.
                        Me.Broadcast(objectEvent, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                retStatus = result

            Case Else
                ' Reset on every local save attempt. Only the zero-rows branch below sets it, and
                ' a validation failure or a successful save leaves it False.
                Me.ReOpenRequired = False
                ' Field checks run first and the concurrency check adds to the same list, so a
                ' caller sees every problem at once rather than only the first.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    retStatus = New MethodResult(errors)
                ElseIf Not (Me.HasChanges) Then
                    retStatus = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' mbIsNew decides both which command is built and whether the timestamp
                        ' parameter is output-only or input-output, so the two always agree for
                        ' this call.
                        Dim cmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)

                        ' A zero result is returned as NotUpdated, with ReOpenRequired set so the
                        ' caller knows to reload. For an update this is the outcome when no row
                        ' matches both the old id and the old stamp. Audit, AcceptChanges and the
                        ' broadcast are skipped, and mbIsNew and oldId stay unchanged.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NotUpdated)
                        End If

                        If Me.mbIsNew Then
                            ' Only an insert needs the identity copied back. For an update,
                            ' ReturnId just echoes @WhereId.
                            Me.mDataRow("TransPalletPrintJobId") = CInt(Me.mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' The literal is non-empty, so this always runs and stores the stamp the
                        ' batch read back. Without it, the next update would send the old stamp,
                        ' match no row and return NotUpdated.
                        If "ConcurTimeStamp".Length > 0 Then
                            Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If

                        ' The audit runs before AcceptChanges, while the row still holds its
                        ' original and current versions.
                        Me.SaveRecordAudit(objectEvent)

                        ' Marks the row's current values as its original ones, so the changes just
                        ' written no longer count as pending.
                        Me.mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Me.Broadcast(objectEvent, Me.ID)
                        End If

                        ' From here on updates target the saved id, so a key changed later in the
                        ' row does not redirect the WHERE clause until the next successful save.
                        Me.oldId = Me.ID
                        Me.mbIsNew = False
                        rtn.Result = IMethodResult.MethodResultStatus.Success
                    Catch e As Exception
                        rtn = New MethodResult("Error Saving Trans Pallet Print Job", e)
                    End Try

                    retStatus = rtn
                End If
        End Select

        Return retStatus
    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Desktop and web clients pass every argument to the provider.
    ''' Other clients run the two loops below, and the first failing save or delete returns its
    ''' result at once, leaving earlier iterations in effect.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim result As MethodResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim id1 As Integer = CInt(parentId)
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            ' For each checked value the arguments are cleared. When RecordExists then reports no
            ' match, a new blank record is added and saved without broadcasting.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim id2 As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()

                    Dim retStatus As IMethodResult = Me.SaveRecord(False)
                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return retStatus

                End If
            Next

            ' Each unchecked value is treated as a TransPalletPrintJobId. When that id exists, it
            ' is deleted with EnforceDelete set, with ignoreWarnings passed as True and without
            ' broadcasting.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim id2 As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = id2
                If Me.RecordExists(filterArgs) Then
                    ' The EnforceDelete flag stays set on this instance after the loop and affects
                    ' later DeleteRecord and GetDeleteFilterArguments calls.
                    Me.EnforceDelete = True
                    Dim retStatus As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return retStatus
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the SQL text from mbIsNew, then adds the same value parameters to either command.
    ''' bIsInsert only decides the direction of the timestamp parameter.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand

        If mbIsNew Then
            cmd = Me.CreateInsertDbCommand(myDb)
        Else
            cmd = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd
    End Function

    ''' <summary>
    ''' Builds a batch that inserts the writable columns and then, in the same batch, reads back the
    ''' new identity and the stored stamp. SCOPE_IDENTITY() returns the identity created in this
    ''' scope, so an identity produced elsewhere, for example by a trigger, is not picked up. The
    ''' key, CreatedDateTime and ConcurTimeStamp are left to the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As StringBuilder = New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[TransPalletPrintJob](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", PalletId")
        sSQL.Append(", PalletCardTypeId")
        sSQL.Append(", PalletCardFormatId")
        sSQL.Append(", PrinterId")
        sSQL.Append(", DeletedDate")
        sSQL.Append(", NetworkShare")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @TransHeaderid")
        sSQL.Append(", @PalletId")
        sSQL.Append(", @PalletCardTypeId")
        sSQL.Append(", @PalletCardFormatId")
        sSQL.Append(", @PrinterId")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @NetworkShare")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPalletPrintJob] WHERE TransPalletPrintJobId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As StringBuilder = New StringBuilder

        sSQL.Append("UPDATE [dbo].[TransPalletPrintJob] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE TransPalletPrintJobId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TransPalletPrintJob] WHERE TransPalletPrintJobId=@WhereId")

        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        ' WhereId takes oldId, not ID, so the row is found under the key it was loaded or last
        ' saved with.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.oldId)

        Return cmd

    End Function

    ''' <summary>
    ''' Parameter names must match the @ names in the INSERT text and in the SET list from
    ''' SaveRecordUpdateSQLGet. The TransHeaderid parameter is named through DISPLAY_FIELDNAME.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.TransHeaderid)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, "PalletCardTypeId", DbType.Int32, Me.PalletCardTypeId)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, Me.PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, "PrinterId", DbType.Int32, Me.PrinterId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "NetworkShare", DbType.String, Me.NetworkShare)

        ' Added directly as a SqlCommand parameter, so the command must be a SqlClient command.
        ' The size is 14 bytes of Binary.
        Dim concurrencyParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' For an insert no stamp exists yet, so the parameter only carries the database's
            ' stamp back out.
            concurrencyParameter.Direction = ParameterDirection.Output
        Else
            concurrencyParameter.Direction = ParameterDirection.InputOutput
            ' For an update it carries the known stamp in for the WHERE clause and the fresh stamp
            ' back out.
            concurrencyParameter.Value = Me.ConcurTimeStamp
        End If

        ' Filled by both batches and read by SaveRecord only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' A value of 0 counts as missing for each foreign key, and Nothing or "" counts as missing for
    ''' NetworkShare. Each failure adds one entry naming its column, so a row with only
    ''' TransHeaderid set yields five errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If Me.TransHeaderid = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Trans Headerid must be specified."))
        If Me.PalletId = 0 Then errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        If Me.PalletCardTypeId = 0 Then errors.Add(New ValidateRecordResult("PalletCardTypeId", "Pallet Card Type must be specified."))
        If Me.PalletCardFormatId = 0 Then errors.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
        If Me.PrinterId = 0 Then errors.Add(New ValidateRecordResult("PrinterId", "Printer must be specified."))
        If String.IsNullOrEmpty(Me.NetworkShare) Then errors.Add(New ValidateRecordResult("NetworkShare", "Network Share must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' Overridable so a derived class can add database-backed checks to the same error list before
    ''' SaveRecord decides whether to write.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '' check this record has not been changed by another user.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' The literal is non-empty, so the stamp is always compared. The check uses OldId, so a record
    ''' whose key was edited since loading is still checked against the row it came from.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else

            Dim filterArgs As TransPalletPrintJob.FilterArguments = New TransPalletPrintJob.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(Me.OldId)
                .ConcurTimeStamp() = Me.ConcurTimeStamp
            End With

            Return IsTimeStampCurrent(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' Deletes one record by id. Desktop and web clients delegate to the provider, which also
    ''' receives EnforceDelete.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim retStatus As IMethodResult

        ' Equals on a boxed Integer is true only for an Integer 0, so this guard catches the
        ' Integer form of an unspecified id.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation, "Unable to delete " & Me.ClassNameAsWords & " & record where TransPalletPrintJobId has not been specified.")
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                retStatus = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, retStatus.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    retStatus.Result = IMethodResult.MethodResultStatus.Success
                Else
                    retStatus.Result = IMethodResult.MethodResultStatus.Failed
                End If

            Case Else
                Try
                    ' Loading the record first refreshes this instance's fields, including
                    ' DeletedDate, from the database before deciding anything.
                    retStatus = Me.OpenRecord(value)

                    ' When the record loaded and its DeletedDate is already earlier than the
                    ' server's date, and EnforceDelete is off, the call succeeds without running
                    ' any delete.
                    If retStatus.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return retStatus

                    ' True is passed as ignoreWarnings here, whatever the caller asked, so only
                    ' errors stop the delete at this step.
                    retStatus = Me.DeleteRecordOK(value, True)
                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return retStatus

                    ' Runs before the row itself is removed, so a failure here leaves the job
                    ' untouched.
                    retStatus = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return retStatus

                    Dim filterArgs As FilterArguments = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)

                        ' The delete command is built from filter arguments holding this id. The
                        ' row count it returns is not checked.
                        Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With

                    ' The deleted flag and the audit follow the SQL and run only if it did not
                    ' throw.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch e As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a foreign key
                    ' reference. It gets a message from CreateForeignKeyConstraintErrorMessage;
                    ' any other failure keeps its own message.
                    If TypeOf e Is SqlClient.SqlException AndAlso DirectCast(e, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                    Else
                        Return New MethodResult("Error Deleting 'Trans Pallet Print Job' Record: " & e.Message, e)
                    End If

                End Try
        End Select

        Return retStatus

    End Function

    ''' <summary>
    ''' Desktop and web clients ask the provider, which fills the error and warning messages. For
    ''' other clients the checks run in this order: an error message fails, ignoreWarnings succeeds,
    ''' a warning message fails, and otherwise the result is Success. This path fills neither
    ''' message itself.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidOperation
                End If
                Return result
        End Select

        Dim recordDesc As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Delegates to the base overload with a fresh instance built from the system arguments
        ' only, without this instance's transaction.
        Return DeleteRecordsByIds(New TransPalletPrintJob(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Filter arguments fresh from the constructor, holding only their default DeletedDate
    ''' parameter, decide which rows are deleted. Neither events nor warnings are broadcast or
    ''' ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As TransPalletPrintJob.FilterArguments = New TransPalletPrintJob.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Nothing depends on this record in the shown code, so it always reports Success, and
    ''' DeleteRecord goes straight on to removing the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch e As Exception
            Return New MethodResult("Error deleting child records for Trans Pallet Print Job", e)
        End Try
    End Function

    ''' <summary>
    ''' Only when EnforceDelete is set are the new arguments' filter parameters cleared, before the
    ''' caller adds its single key filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments

        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every job on one transaction header through the base filter delete. The four methods
    ''' below do the same for pallet, card type, card format and printer.
    ''' </summary>
    Public Function DeleteRecordsByTransHeaderid(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransHeaderid() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPalletCardTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPalletCardFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardFormatId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Function DeleteRecordsByPrinterId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrinterId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Undeletes a record on a separate instance, so this instance's own row and state are not
    ''' touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal is non-empty, so this never exits early.
        If "DeletedDate".Length = 0 Then Exit Sub

        With New TransPalletPrintJob(mSysArgs, mDbTransaction)

            Dim rtn As IMethodResult = .OpenRecord(value)

            If rtn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                ' A failure to open or to save is raised as InvalidOperationException carrying the
                ' result's message, rather than returned.
                Throw New InvalidOperationException(rtn.ErrorMessage)
            End If

            ' The stored deleted date minus one minute is handed to ReActivateChildRecords. For
            ' example, a record deleted at 10:30 passes 10:29, so children deleted with it at that
            ' moment fall after the cut-off.
            Dim originalDeletedDate As Date = .DeletedDate.AddMinutes(-1)
            .DeletedDate = Constants.EmptyDateValue
            rtn = .SaveRecord()

            If rtn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(rtn.ErrorMessage)
            End If

            Me.ReActivateChildRecords(value, originalDeletedDate)

        End With

    End Sub

    ''' <summary>
    ''' No child records exist for this class, so reactivation stops with the record itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Runs the full-column select with the given filters and no sort, and turns each returned row
    ''' into its own instance sharing this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of TransPalletPrintJob)
        Dim retList As New List(Of TransPalletPrintJob)
        Dim datTable As DataTable
        Dim oRecord As TransPalletPrintJob
        Dim sSQL As String = "SELECT  TransPalletPrintJobId, TransHeaderid, PalletId, PalletCardTypeId, PalletCardFormatId, PrinterId, DeletedDate, NetworkShare, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransPalletPrintJob]"
        Dim sSortSQL As String = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSortSQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow As DataRow In datTable.Rows
            oRecord = New TransPalletPrintJob(Me.mSysArgs, Me.mDbTransaction)
            With oRecord
                .OpenRecordByDataRow(datRow)
                retList.Add(oRecord)
            End With
        Next

        Return retList
    End Function


    ''' <summary>
    ''' Unlike ListAsTransPalletPrintJobs, this starts from new FilterArguments, so the
    ''' constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function TransPalletPrintJobs() As IQueryable(Of TransPalletPrintJob)
        Return TransPalletPrintJobs(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads everything eagerly and wraps the finished array with AsQueryable, so later LINQ
    ''' operators run in memory, not as SQL.
    ''' </summary>
    Private Function TransPalletPrintJobs(ByVal filterArgs As IFilterArguments) As IQueryable(Of TransPalletPrintJob)
        Dim lstTransPalletPrintJob As List(Of TransPalletPrintJob) = New List(Of TransPalletPrintJob)
        Dim datTable As DataTable
        Dim oTransPalletPrintJob As TransPalletPrintJob
        Dim sSQL As String = "SELECT  TransPalletPrintJobId, TransHeaderid, PalletId, PalletCardTypeId, PalletCardFormatId, PrinterId, DeletedDate, NetworkShare, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransPalletPrintJob]"
        Dim sSortSQL As String = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSortSQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow As DataRow In datTable.Rows
            oTransPalletPrintJob = New TransPalletPrintJob(Me.mSysArgs, Me.mDbTransaction)
            With oTransPalletPrintJob
                .OpenRecordByDataRow(datRow)
                lstTransPalletPrintJob.Add(oTransPalletPrintJob)
            End With
        Next

        Return lstTransPalletPrintJob.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Fresh filter arguments carry only the default DeletedDate parameter and an empty
    ''' OptionalStringArgument, which the overload below supports.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Desktop and web clients delegate to DalvaVanProvider. Elsewhere only the
    ''' OptionalStringArgument "" is supported. In VB string comparison Nothing also matches "", and
    ''' any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strSelectSql As String
                Dim strOrderBySql As String
                Dim strGroupBySql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSelectSql = LIST_SQL
                        strOrderBySql = LIST_SQL_ORDER_BY
                        strGroupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectSql, sWhere, strOrderBySql, strGroupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Runs the query below with default filter arguments. No client-type branch exists in either
    ''' overload, so every client runs the SQL here.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Pairs each job id with its transaction header's Reference, ordered by that Reference.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSelectField As String
        Dim sJoinSQL As String
        Dim sOrderBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sJoinSQL = ""
                sOrderBySQL = ""
                ' The LEFT OUTER JOIN keeps jobs whose header row is missing; their display column
                ' is then NULL.
                sSelectField = _
                 "SELECT " + _
                 " [dbo].[TransPalletPrintJob].TransPalletPrintJobId As [ID], " + _
                 "[dbo].[TransHeader].Reference AS [Trans Headerid] " + _
                 "FROM [dbo].[TransPalletPrintJob] " + _
                 " LEFT OUTER JOIN [dbo].[TransHeader] ON [dbo].[TransPalletPrintJob].TransHeaderid = [dbo].[TransHeader].TransHeaderId"
                ' Replaces the empty order set a few lines above, so the combo list is always
                ' sorted by header reference.
                sOrderBySQL = " ORDER BY dbo.TransHeader.Reference ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSelectField, sWhere, sOrderBySQL, sJoinSQL)

    End Function

    ''' <summary>
    ''' Determines, through the base class, the fields that make a record unique, then tests whether
    ''' the row clashes with another row of the table on those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim fields() As String = {}
        fields = Me.GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    ''' <summary>
    ''' Passes an empty order-by string, so the result follows whatever order the query itself
    ''' produces.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBySQL As String = String.Empty
        Return Me.FetchList(filterArgs, sOrderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter becomes fresh FilterArguments, so the default DeletedDate parameter
        ' applies and OptionalStringArgument is empty.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSelectField As String
        Dim sJoinSQL As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectField = "SELECT [dbo].[TransPalletPrintJob].TransPalletPrintJobId AS [ID], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], dbo.PalletCardType.PalletCardTypeId, dbo.PalletCardType.PalletCardTypeDescription AS [Pallet Card Type], dbo.PalletCardFormat.PalletCardFormatId, dbo.PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format], dbo.Printer.CloudPrinterId, dbo.Printer.PrinterDescription AS [Printer], [dbo].[TransPalletPrintJob].DeletedDate AS [Deleted Date], [dbo].[TransPalletPrintJob].NetworkShare AS [Network Share], [dbo].[TransPalletPrintJob].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TransPalletPrintJob]  INNER JOIN dbo.Pallet ON [dbo].[TransPalletPrintJob].[PalletId] = dbo.Pallet.[PalletId] INNER JOIN dbo.PalletCardType ON [dbo].[TransPalletPrintJob].[PalletCardTypeId] = dbo.PalletCardType.[PalletCardTypeId] INNER JOIN dbo.PalletCardFormat ON [dbo].[TransPalletPrintJob].[PalletCardFormatId] = dbo.PalletCardFormat.[PalletCardFormatId] INNER JOIN dbo.Printer ON [dbo].[TransPalletPrintJob].[PrinterId] = dbo.Printer.[CloudPrinterId]"
                sJoinSQL = ""
                ' This select is the one executed. Every join is INNER, so a job appears only when
                ' its header, the header's user, its card type, its card format and its printer
                ' all exist.
                sSelectField = "
SELECT
TransPalletPrintJob.TransPalletPrintJobId,
TransPalletPrintJob.TransHeaderid,
TransPalletPrintJob.PalletId,
TransPalletPrintJob.PalletCardTypeId,
TransPalletPrintJob.PalletCardFormatId,
TransPalletPrintJob.CreatedDateTime AS [Date and Time],
PalletCardType.PalletCardTypeDescription AS [Pallet Card Type],
PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format],
Core.AppUser.AppUserName AS [User],
TransHeader.ComputerName AS PC,
Printer.PrinterCode AS [Printer],
TransPalletPrintJob.NetworkShare AS [Printer Network Share],
TransPalletPrintJob.DeletedDate
FROM
TransPalletPrintJob
INNER JOIN TransHeader ON TransPalletPrintJob.TransHeaderid = TransHeader.TransHeaderId
INNER JOIN Core.AppUser ON TransHeader.AppUserId = Core.AppUser.AppUserId
INNER JOIN PalletCardType ON TransPalletPrintJob.PalletCardTypeId = PalletCardType.PalletCardTypeId
INNER JOIN PalletCardFormat ON TransPalletPrintJob.PalletCardFormatId = PalletCardFormat.PalletCardFormatId
INNER JOIN Printer ON Printer.PrinterId = TransPalletPrintJob.PrinterId"
                ' Despite the variable's name, this holds a GROUP BY clause covering every
                ' selected column. It is passed in the join position of the base FetchList.
                sJoinSQL = "
GROUP BY
TransPalletPrintJob.TransPalletPrintJobId,
TransPalletPrintJob.TransHeaderid,
TransPalletPrintJob.PalletId,
TransPalletPrintJob.PalletCardTypeId,
TransPalletPrintJob.PalletCardFormatId,
TransPalletPrintJob.CreatedDateTime,
PalletCardType.PalletCardTypeDescription,
PalletCardFormat.PalletCardFormatDescription,
Core.AppUser.AppUserName,
TransHeader.ComputerName,
Printer.PrinterCode,
TransPalletPrintJob.NetworkShare,
TransPalletPrintJob.DeletedDate"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The where clause comes from the filter arguments alone; OptionalStringArgument only
        ' selected the SQL text above.
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sSelectField, sWhere, orderBySql, sJoinSQL)

    End Function

    ''' <summary>
    ''' Desktop and web clients get the provider's data set. For any other client every fetchName
    ''' throws NotImplementedException, because no named fetches are defined here.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' For clients other than desktop and web, no method names are defined, so any call returns
    ''' False and explains why in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload, but for operations carrying a DataSet. Other clients receive
    ''' False and a message naming the fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopClient, ISystemArguments.ClientTypeIndex.WebClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so unlike TransPalletPrintJobs no default DeletedDate
    ''' parameter is added here; what CreateCommand then filters on is decided there.
    ''' </summary>
    Public Function ListAsTransPalletPrintJobs() As List(Of TransPalletPrintJob)
        Return ListAsTransPalletPrintJobs(Nothing)
    End Function

    Private Function ListAsTransPalletPrintJobs(ByVal filterArgs As IFilterArguments) As List(Of TransPalletPrintJob)
        Dim lstTransPalletPrintJob As List(Of TransPalletPrintJob) = New List(Of TransPalletPrintJob)
        Dim datTable As DataTable
        Dim oTransPalletPrintJob As TransPalletPrintJob
        Dim sSQL As String = "SELECT  TransPalletPrintJobId, TransHeaderid, PalletId, PalletCardTypeId, PalletCardFormatId, PrinterId, DeletedDate, NetworkShare, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransPalletPrintJob]"
        Dim sSortSQL As String = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSortSQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow As DataRow In datTable.Rows
            oTransPalletPrintJob = New TransPalletPrintJob(Me.mSysArgs, Me.mDbTransaction)
            With oTransPalletPrintJob
                .OpenRecordByDataRow(datRow)
                lstTransPalletPrintJob.Add(oTransPalletPrintJob)
            End With
        Next

        Return lstTransPalletPrintJob
    End Function

    ''' <summary>
    ''' The column list is chosen by FetchListWithProperties from propertyList. Each row is loaded
    ''' with OpenRecordByDataRow, so properties whose columns were not fetched hold whatever that
    ''' method leaves for them.
    ''' </summary>
    Public Function ListAsTransPalletPrintJobsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TransPalletPrintJob)
        Dim lstTransPalletPrintJob As List(Of TransPalletPrintJob) = New List(Of TransPalletPrintJob)
        Dim datTable As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim oTransPalletPrintJob As TransPalletPrintJob

        For Each datRow As DataRow In datTable.Rows
            oTransPalletPrintJob = New TransPalletPrintJob(Me.mSysArgs, Me.mDbTransaction)
            With oTransPalletPrintJob
                .OpenRecordByDataRow(datRow)
                lstTransPalletPrintJob.Add(oTransPalletPrintJob)
            End With
        Next

        Return lstTransPalletPrintJob
    End Function

    ''' <summary>
    ''' Each ByX helper sets DeletedDate to "&gt;=" the given date plus one key equality. With
    ''' header 42 and date D it asks for jobs on header 42 whose DeletedDate is on or after D. The
    ''' helpers differ only in key column and output shape: queryable, DataTable, list or combo
    ''' table.
    ''' </summary>
    Public Function TransPalletPrintJobsByTransHeaderid(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransHeaderid = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByTransHeaderid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransHeaderid = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByTransHeaderid(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransHeaderid = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByTransHeaderid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransHeaderid = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPalletPrintJobsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPalletPrintJobsByPalletCardTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardTypeId = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletCardTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardTypeId = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByPalletCardTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardTypeId = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletCardTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardTypeId = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPalletPrintJobsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function TransPalletPrintJobsByPrinterId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByPrinterId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByPrinterId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByPrinterId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers apply only the date condition, with no key filter.
    ''' </summary>
    Public Function TransPalletPrintJobsByDeletedDate(ByVal value As Date) As IQueryable(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Me.TransPalletPrintJobs(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTransPalletPrintJobsByDeletedDate(ByVal value As Date) As List(Of TransPalletPrintJob)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsTransPalletPrintJobs(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The RecordCountBy helpers use the same filters as the list helpers, so a count matches the
    ''' length of the corresponding list.
    ''' </summary>
    Public Function RecordCountByTransHeaderid(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransHeaderid = value

        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value

        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletCardTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardTypeId = value

        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value

        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrinterId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value

        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region " Class Filter Arguments "

    ''' <summary>
    ''' Collects column filters keyed by TABLE_NAME and column name. Each property's optional
    ''' argument supplies the comparison operator, such as "=" or "&gt;=". Getters return 0, "" or
    ''' Nothing when a filter is not set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Stores a list of ids against the PalletId column under the given operator.
        ''' </summary>
        Public Overloads Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return MyBase.GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PalletId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the key column; OpenRecord, RecordExists and DeleteRecord put the requested
        ''' id here.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "TransPalletPrintJobId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "TransPalletPrintJobId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property TransHeaderid(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PalletCardTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletCardTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PalletCardTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletCardFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PalletCardFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrinterId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PrinterId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The helper methods set this with "&gt;=" to express "on or after the given date".
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property NetworkShare(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "NetworkShare", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "NetworkShare", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary comparison on the stamp, used by IsTimeStampCurrent together with Id.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Each new instance starts with the default DeletedDate parameter, so queries built from
        ''' fresh arguments apply it unless it is cleared.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region " Class Field Names "
    ''' <summary>
    ''' Summary of FieldNames.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and TransPalletPrintJobId both name the key column. ToArray includes only the latter,
        ''' so the key is not listed twice.
        ''' </summary>
        Public Const Id As String = "TransPalletPrintJobId"
        Public Const TransPalletPrintJobId As String = "TransPalletPrintJobId"
        Public Const TransHeaderid As String = "TransHeaderid"
        Public Const PalletId As String = "PalletId"
        Public Const PalletCardTypeId As String = "PalletCardTypeId"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const PrinterId As String = "PrinterId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const NetworkShare As String = "NetworkShare"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same column list and order as ToArray and GetOpenRecordSelect; these three must change
        ''' together when a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransPalletPrintJobId, TransHeaderid, PalletId, PalletCardTypeId, PalletCardFormatId, PrinterId, DeletedDate, NetworkShare, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransPalletPrintJob]"

        ''' <summary>
        ''' Used by InitDataRow and GetFieldNames, so a column missing here is left out of both.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim lst As New List(Of String)
            lst.Add(TransPalletPrintJobId)
            lst.Add(TransHeaderid)
            lst.Add(PalletId)
            lst.Add(PalletCardTypeId)
            lst.Add(PalletCardFormatId)
            lst.Add(PrinterId)
            lst.Add(DeletedDate)
            lst.Add(NetworkShare)
            lst.Add(CreatedDateTime)
            lst.Add(ConcurTimeStamp)
            Return lst.ToArray
        End Function
    End Class
#End Region

#Region "Generic Methods"
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TransPalletPrintJobId, TransHeaderid, PalletId, PalletCardTypeId, PalletCardFormatId, PrinterId, DeletedDate, NetworkShare, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TransPalletPrintJob]"
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter copies a dictionary into the row,
    ''' creating one first when none exists, and then rebuilds the state that the saves rely on.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' oldId follows the key just loaded, so an update targets the row the dictionary
            ' described.
            Me.oldId = Me.ID
            ' A key of 0 marks the record as new: loading {TransPalletPrintJobId: 0, ...} makes
            ' the next save an insert, while a key of 55 makes it an update of row 55.
            mbIsNew = CInt(mDataRow("TransPalletPrintJobId")) = 0
            ' The deleted flag is rebuilt from the loaded date, as the DeletedDate setter would
            ' do.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Defines the in-memory columns and their defaults, which every new row from AddNew or
    ''' InitDataRow starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim col As DataColumn

            col = New DataColumn("TransPalletPrintJobId", GetType(Integer))
            ' Key default 0, the value treated as "unsaved" by OpenRecord and the RecordData
            ' setter.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PalletId", GetType(Integer))
            ' -1 is the "nothing chosen" key that the Pallet, PalletCardType and PalletCardFormat
            ' properties answer with a blank record; the next two columns default the same way.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("PalletCardTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("PalletCardFormatId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("PrinterId", GetType(Integer))
            ' PrinterId and TransHeaderid default to 0, the value ValidateRecord reports as
            ' missing.
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("NetworkShare", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            ' No default: AddNew fills this column, and until then it reads as Nothing through the
            ' CreatedDateTime property.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)


        End With

    End Sub

#Region " Class Constructor "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Every constructor path ends here via the base class. The display name used in messages is
    ''' set, and UsesDeletedDate tells the base class that this table marks deletions with
    ''' DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub
#End Region

End Class
