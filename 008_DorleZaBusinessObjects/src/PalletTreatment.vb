' Wraps one row of the PalletTreatment table, which links a pallet to a treatment type with start
' and end dates and a reference, and loads, validates, saves, soft-deletes and lists those rows.
' The row lives in mDataRow, whose nine columns are defined by mDataTableInit and must match
' FieldNames.ToArray and every SELECT column list here. Each operation first checks
' mSysArgs.ClientType. Soap and Rest clients pass the object to DalvaVanProvider, and every other
' client builds SQL through mDb inside mDbTransaction. Saves take a fixed order: validation, a
' timestamp concurrency check, then INSERT or UPDATE, reading back the identity and timestamp,
' audit, and finally resetting row state. The nested FilterArguments class carries the
' table-qualified conditions used by opening, existence checks, deletes and list queries.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

''' <summary>
''' Business object for one row of [dbo].[PalletTreatment], held in mDataRow. Every data operation
''' branches on mSysArgs.ClientType: Soap and Rest hand the object to DalvaVanProvider, while any
''' other client type runs the SQL here through mDb and mDbTransaction.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class PalletTreatment
    Inherits BaseBusinessClass

#Region "Constants"
    Public Const DISPLAY_FIELDNAME As String = "PalletTreatmentTypeId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which is where the error and lookup messages get
    ''' the words they show.
    ''' </summary>
    Public Const ClassNameToText As String = "Pallet Treatment"
    ''' <summary>
    ''' Every FilterArguments property passes this as the table, so each condition it builds is
    ''' qualified with [dbo].[PalletTreatment].
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletTreatment]"

#End Region

#Region "Instance Variables"
    ''' <summary>
    ''' Cached lookup objects for the two foreign keys. They are built on first access and then
    ''' reused, and are only reopened when the key in mDataRow no longer matches the ID they hold.
    ''' </summary>
    Private _palletTreatmentType As PalletTreatmentType
    Private _pallet As Pallet

#End Region

#Region "Fields"
#End Region ' Fields

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the validation errors under ConcurTimeStamp when IsTimeStampCurrent reports that
    ''' the stored timestamp has moved on.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable puts its own join query in place of LIST_SQL but keeps LIST_SQL_ORDER_BY;
    ''' that value starts with a space so it can be appended directly after a WHERE clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletTreatmentId, PalletTreatmentTypeId As [Pallet Treatment Type] FROM [dbo].[PalletTreatment]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletTreatmentTypeId"

#Region "Object Management"

    ''' <summary>
    ''' Returns the nested FilterArguments, so callers get the table-qualified properties and the
    ''' default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Shared lookup from a property name to the column used in filter expressions. For example, a
    ''' member named ID maps to PalletTreatmentId. PalletTreatmentType, Pallet and every name not
    ''' listed throw NotSupportedException instead of returning a value.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim ret As String
        Select Case m.Name
            Case "ID"
                ret = "PalletTreatmentId"
            Case PalletTreatment.DISPLAY_FIELDNAME
                ret = PalletTreatment.DISPLAY_FIELDNAME
            Case "PalletId"
                ret = "PalletId"
            Case "DeletedDate"
                ret = "DeletedDate"
            Case "CreatedDateTime"
                ret = "CreatedDateTime"
            Case "ConcurTimeStamp"
                ret = "ConcurTimeStamp"
            Case "TreatmentStartDate"
                ret = "TreatmentStartDate"
            Case "Reference"
                ret = "Reference"
            Case "TreatmentEndDate"
                ret = "TreatmentEndDate"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Returns False, so this class reports that the generic UI is not enabled for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Same text as UniqueDescription, so a type key of 3 displays as "3".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder is created fresh on each read, so the result is only the
    ''' PalletTreatmentTypeId as text, with nothing else attached.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As StringBuilder = New StringBuilder()
            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(PalletTreatmentTypeId.ToString())
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the type-key column, while ValueMember names the
    ''' primary key. A bound list therefore shows type ids and returns PalletTreatmentId values.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletTreatmentId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletTreatmentId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return PalletTreatment.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, which is the value OpenRecord, DeleteRecord and RecordData treat as
    ''' "no record". The setter stores Nothing or DBNull as DBNull, and that reads back as 0.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            Dim ret As Object
            If (IsDBNull(mDataRow("PalletTreatmentId"))) Then
                ret = 0
            Else
                ret = mDataRow("PalletTreatmentId")
            End If
            Return ret
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse (IsDBNull(Value)) Then
                mDataRow("PalletTreatmentId") = DBNull.Value
            Else
                mDataRow("PalletTreatmentId") = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Type"), RadPropertyKey("[dbo].[PalletTreatment]", "PalletTreatmentTypeId"),
    Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Type is required"), Global.System.ComponentModel.DataAnnotations.UIHint("DDLPalletTreatmentTypes"), Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property PalletTreatmentTypeId() As Integer
        Get
            ' Rows created by mDataTableInit start this column at 0, so 0 means "not chosen" and
            ' ValidateRecord rejects it. A DBNull in the column would make the Integer cast throw.
            Return CType(Me.mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily opens the PalletTreatmentType that matches PalletTreatmentTypeId, sharing this
    ''' object's mSysArgs and mDbTransaction. The OpenRecord round trip happens only when the key
    ''' differs from the cached object's ID.
    ''' </summary>
    Public ReadOnly Property PalletTreatmentType() As PalletTreatmentType
        Get
            If _palletTreatmentType Is Nothing Then
                _palletTreatmentType = New PalletTreatmentType(mSysArgs, mDbTransaction)
                _palletTreatmentType.AddNew()
            End If
            With _palletTreatmentType
                ' Do not reopen data if already open
                If CType(.ID, Integer) <> Me.PalletTreatmentTypeId Then
                    ' If Key value has been set to null, create new data ready for add.
                    If Me.PalletTreatmentTypeId = -1 Then
                        ' Resets the cached lookup to a blank row instead of querying, so a key of
                        ' -1 never reaches OpenRecord.
                        .AddNew()

                    Else
                        Dim res As IMethodResult

                        res = .OpenRecord(Me.PalletTreatmentTypeId)

                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field makes the next access build a fresh lookup
                            ' object. The With block keeps its own reference, so .ClassNameAsWords
                            ' in the message below still reads from the object that failed.
                            _palletTreatmentType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletTreatmentType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Pallet"), RadPropertyKey("[dbo].[PalletTreatment]", "PalletId"),
    Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required"), Global.System.ComponentModel.DataAnnotations.UIHint("DDLPallets"), Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property PalletId() As Integer
        Get
            Return CType(Me.mDataRow("PalletId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow("PalletId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as PalletTreatmentType. New rows start PalletId at -1 (the column
    ''' default), so on an unsaved record this returns a blank Pallet from AddNew without querying
    ''' the database.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                ' Do not reopen data if already open
                If CType(.ID, Integer) <> Me.PalletId Then
                    ' If Key value has been set to null, create new data ready for add.
                    If Me.PalletId = -1 Then
                        .AddNew()

                    Else
                        Dim res As IMethodResult

                        res = .OpenRecord(Me.PalletId)

                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey("[dbo].[PalletTreatment]", "DeletedDate"), Global.System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' Rows from mDataTableInit default to EmptyDateValue, and RecordData and the
            ' DeletedDate setter use that value to mean "not deleted".
            Return CType(Me.mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue is stored as EmptyDateValue, so both values mean "not deleted".
            ' RecordIsDeleted is recomputed on every assignment; for example, assigning MinValue
            ' stores EmptyDateValue and clears RecordIsDeleted.
            If Value = DateTime.MinValue Then _
            Value = Torvovia.Interfaces.Constants.EmptyDateValue

            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            Me.mDataRow("DeletedDate") = Value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey("[dbo].[PalletTreatment]", "CreatedDateTime"), Global.System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Nothing as a DateTime is DateTime.MinValue, so a null column returns 0001-01-01
            ' instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property
    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[PalletTreatment]", "ConcurTimeStamp"), Global.System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has no timestamp until the INSERT batch sends one back through the
            ' @ConcurTimeStamp output parameter, so before the first save this returns Nothing.
            If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            Me.mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Treatment Start Date"), RadPropertyKey("[dbo].[PalletTreatment]", "TreatmentStartDate"), Global.System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Treatment Start Date is required")>
    Public Property TreatmentStartDate() As DateTime
        Get
            ' Starts at EmptyDateValue (the column default), which ValidateRecord rejects, so the
            ' date must be set before a save can pass validation.
            Return CType(Me.mDataRow("TreatmentStartDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            Me.mDataRow("TreatmentStartDate") = Value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Reference"), RadPropertyKey("[dbo].[PalletTreatment]", "Reference"), Global.System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Reference() As String
        Get
            Return CType(Me.mDataRow("Reference"), String)
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed before storing, so "  R12 " is saved as
            ' "R12".
            Me.mDataRow("Reference") = Trim(Value)
        End Set
    End Property
    <System.ComponentModel.DisplayName("Treatment End Date"), RadPropertyKey("[dbo].[PalletTreatment]", "TreatmentEndDate"), Global.System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property TreatmentEndDate() As DateTime
        Get
            ' Has no check in ValidateRecord, so leaving it at its EmptyDateValue default is
            ' accepted and saved as that value.
            Return CType(Me.mDataRow("TreatmentEndDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            Me.mDataRow("TreatmentEndDate") = Value
        End Set
    End Property
#End Region ' Properties

#Region " Methods "


    ''' <summary>
    ''' Puts this object into "new" mode on a fresh row from CreateDataRow. Clearing OldId and
    ''' RecordIsDeleted matters because UPDATE and the timestamp check both filter on OldId. Any
    ''' earlier row's values are dropped.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow()
        ' Default Audit Fields
        Me.mDataRow("CreatedDateTime") = Date.Now
        ' Initialise DeletedDate To EmptyDateValue
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row but zeroes the key and OldId and marks the
    ''' object new, so the next SaveRecord takes the INSERT path and creates a copy. The copied
    ''' timestamp is not sent, because on insert the timestamp parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()

        Me.mbIsNew = True
        'Copy Values from One Data Row To a New Data Row copying only fields with different Key Values
        Me.OldId = 0
        Me.mDataRow("PalletTreatmentId") = 0

    End Sub

    ''' <summary>
    ''' Passes the filter straight to the base implementation, which the by-value overload below
    ''' calls.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key is answered False without a query. Any other value becomes an Id "=" condition
    ''' on a new FilterArguments, which also carries the constructor's default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As FilterArguments

            filterArgs = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Builds a throwaway PalletTreatment only to borrow an empty row from its mDataTable, so
        ' the base overload receives a template row and the nine field names.
        InitDataRow(dataRow, New PalletTreatment(mSysArgs, mDbTransaction).mDataTable.NewRow, PalletTreatment.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        ' Passes the lookup to the base generic method, fixing the key type to Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Shares the same nine-name list that InitDataRow uses, in the column order of mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PalletTreatment.FieldNames.ToArray
    End Function
    ''' <summary>
    ''' A key of 0, including Nothing (which converts to 0), returns Fail without a query. A value
    ''' that cannot convert to Integer throws from CType. Any other key becomes an Id "=" filter
    ''' passed to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The no-argument overload defers to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this row. Soap and Rest clients delegate the whole save to the provider and skip local
    ''' validation. Other clients validate, run the INSERT or UPDATE in mDbTransaction, read back
    ''' the key and timestamp, write an audit entry and optionally broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveRes As IMethodResult
        Dim rsAction As IObjectEvents.zalbeRexAction

        saveRes = New MethodResult

        ' The action is chosen before saving because mbIsNew is set to False once an insert
        ' succeeds, and the broadcast must still report Add.
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.Add
        Else
            rsAction = IObjectEvents.zalbeRexAction.Change
        End If
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                Dim res As New MethodResult
                ' The provider's answer decides the result: True gives Success (plus a broadcast
                ' with the current ID when asked), and False gives ValidationError.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then _
                        Me.Broadcast(rsAction, Me.ID)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return res
            Case Else
                ' Cleared on every local save and set again only when the UPDATE touches no row,
                ' so callers can tell whether they must reload before retrying.
                Me.ReOpenRequired = False
                Dim saveErrors As List(Of IValidateRecordResult)

                saveErrors = Me.ValidateRecord()

                ' Database checks add to the same list as the field checks, so one MethodResult
                ' returns every problem at once.
                Me.ValidateRecordUsingDatabase(saveErrors)
                If saveErrors.Count > 0 Then
                    Return New MethodResult(saveErrors)
                End If


                ' An unchanged row returns Success without SQL, audit or broadcast, and OldId and
                ' mbIsNew keep their values.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else

                    ' Save Data For This Object To Database
                    Try
                        ' Chooses INSERT or UPDATE from mbIsNew and passes mbIsNew again as
                        ' bIsInsert, so the SQL and the timestamp parameter direction always
                        ' agree.
                        Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Execute INSERT/UPDATE Command
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                            ' Concurrency Error
                            Me.ReOpenRequired = True

                            ' A zero count means the UPDATE's WHERE found no row whose id and
                            ' timestamp both match, which this code treats as another user's
                            ' change. mDataRow keeps the unsaved values.
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentUpdateError)
                        End If
                        ' Only inserts take the id here; the INSERT batch sets ReturnId from
                        ' SCOPE_IDENTITY().
                        If mbIsNew Then
                            ' If AutoIncrement Get New Id Value
                            mDataRow("PalletTreatmentId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                        End If
                        ' Copies the new timestamp into the row, so the next UPDATE and
                        ' IsTimeStampCurrent compare against the value now stored. Without this
                        ' copy, a second save from the same object would find zero matching rows.
                        If "ConcurTimeStamp".Length > 0 Then
                            ' Update Oriqinal ConcurTimeStamp
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                        End If

                        ' The audit call runs before AcceptChanges, while the row still holds its
                        ' pending changes.
                        Me.SaveRecordAudit(rsAction)

                        ' DataRow.AcceptChanges makes the current values the original ones, so the
                        ' row no longer reports the values just saved as changes.
                        Me.mDataRow.AcceptChanges()

                        If broadCastEvents Then _
                            Me.Broadcast(rsAction, Me.ID)

                        ' Set Original Id For Use With Cloned Data
                        Me.OldId = Me.ID

                        ' This is now longer a new record!
                        Me.mbIsNew = False

                        ' Reached only after the whole sequence above succeeds. Any exception from
                        ' the command, the parameter reads, the audit or the broadcast goes to the
                        ' Catch below instead.
                        saveRes.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' The exception is wrapped in the MethodResult instead of being rethrown.
                        ' Any id or timestamp already copied into the row stays there.
                        saveRes = New MethodResult("Error Saving Pallet Treatment", ex)
                    End Try

                    Return saveRes
                End If
        End Select
    End Function
    ''' <summary>
    ''' Syncs the treatment types linked to one pallet with a checked list. For example, with
    ''' parentId 7, checked {2,5} and unchecked {3}, rows (7,2) and (7,5) are inserted if missing,
    ''' and any (7,3) rows are deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return res
            Case Else
                Dim iIndex As Integer
                Dim filterArgs As FilterArguments
                Dim res As IMethodResult

                ' parentId is read as a PalletId, and the checked and unchecked values as
                ' PalletTreatmentTypeIds, each converted with CType.
                Dim parentKey As Integer = CType(parentId, Integer)

                filterArgs = New FilterArguments

                With filterArgs
                    For iIndex = 0 To checkedValues.Length - 1
                        Dim checkedKey As Integer = CType(checkedValues(iIndex), Integer)

                        ' The filter is cleared and rebuilt for each value, so only this pallet
                        ' and this type are tested.
                        .ClearFilterParameters()
                        .PalletId("=") = parentKey
                        .PalletTreatmentTypeId("=") = checkedKey
                        If Not Me.RecordExists(filterArgs) Then
                            ' AddNew reuses this object's own row. After the loop the object holds
                            ' the last inserted record, and anything it held before the call is
                            ' lost.
                            Me.AddNew()
                            Me.PalletId = parentKey
                            Me.PalletTreatmentTypeId = checkedKey
                            ' Saved without broadcasting. The first failure is returned at once,
                            ' and rows already inserted in earlier iterations stay in place.
                            res = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If
                    Next

                    For iIndex = 0 To unCheckedValues.Length - 1
                        Dim unCheckedKey As Integer = CType(unCheckedValues(iIndex), Integer)

                        .ClearFilterParameters()
                        .PalletId("=") = parentKey
                        .PalletTreatmentTypeId("=") = unCheckedKey
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the method returns,
                            ' which affects later DeleteRecord and GetDeleteFilterArguments calls
                            ' made through it.
                            Me.EnforceDelete = True
                            ' Deletes every row matching this pallet and type with broadcasting
                            ' off and warnings ignored. A failure stops processing of the
                            ' remaining unchecked values.
                            res = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If

                    Next
                End With
                ' Reached only when every insert and delete succeeded. Empty checked and unchecked
                ' arrays also end here, without touching the database.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Builds the save command: SQL text chosen by mbIsNew, then the shared parameters whose
    ''' timestamp direction follows bIsInsert.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The column list and the @ names below must match the parameters added in
    ''' SaveRecordDbCommandCreateAddParameters. CreatedDateTime is not in the list, so the insert
    ''' does not send that column.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder

        sql = New StringBuilder

        sql.Append("INSERT INTO " & "[dbo].[PalletTreatment](")
        sql.Append(PalletTreatment.DISPLAY_FIELDNAME)
        sql.Append(", PalletId")
        sql.Append(", DeletedDate")
        sql.Append(", TreatmentStartDate")
        sql.Append(", Reference")
        sql.Append(", TreatmentEndDate")
        sql.Append(") VALUES(")
        sql.Append(" @PalletTreatmentTypeId")
        sql.Append(", @PalletId")
        sql.Append(", @DeletedDate")
        sql.Append(", @TreatmentStartDate")
        sql.Append(", @Reference")
        sql.Append(", @TreatmentEndDate")

        ' The SELECT runs in the same batch, so SCOPE_IDENTITY() still refers to this INSERT. It
        ' sets @ReturnId and reads the new row's ConcurTimeStamp into the output parameter.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletTreatment] WHERE PalletTreatmentId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' Builds an optimistic-concurrency UPDATE: the SET list comes from SaveRecordUpdateSQLGet, and
    ''' the row must match both OldId and the timestamp this object last read.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder
        Dim myDbCommand As DbCommand

        sql = New StringBuilder
        sql.Append("UPDATE " & "[dbo].[PalletTreatment] SET ")

        sql.Append(Me.SaveRecordUpdateSQLGet)

        ' If anyone has saved the row since it was loaded, its timestamp no longer matches, no row
        ' is updated, and SaveRecord returns ConcurrentUpdateError.
        sql.Append(" WHERE PalletTreatmentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletTreatment] WHERE PalletTreatmentId=@WhereId")
        ' WhereId takes OldId rather than ID, so the row is located by the key it was loaded or
        ' last saved under even if ID has since been changed.
        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' Specify Select Parameters
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the six data parameters, the concurrency timestamp and the ReturnId output. Parameter
    ''' names are the column names, and they match the @ names in the INSERT text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Add Parameters
        myDb.AddInParameter(myDbCommand, PalletTreatment.DISPLAY_FIELDNAME, DbType.Int32, Me.PalletTreatmentTypeId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "TreatmentStartDate", DbType.DateTime, Me.TreatmentStartDate)
        myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Me.Reference)
        myDb.AddInParameter(myDbCommand, "TreatmentEndDate", DbType.DateTime, Me.TreatmentEndDate)

        ' Specify Concur Update Parameters
        Dim fldConcur As System.Data.SqlClient.SqlParameter
        ' Added through the SqlCommand parameter collection, so the command built by mDb must be a
        ' SqlCommand; any other command type makes this CType throw.
        fldConcur = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output-only because the row does not exist yet. On update it
        ' is sent for the WHERE comparison and then overwritten with the new value.
        If bIsInsert Then
            fldConcur.Direction = ParameterDirection.Output
        Else
            fldConcur.Direction = ParameterDirection.InputOutput
            fldConcur.Value = Me.ConcurTimeStamp
        End If

        ' Return New Id After Insert Or Update
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks fields only, without touching the database. For example, a row with type 0, PalletId
    ''' 4 and TreatmentStartDate still at EmptyDateValue yields two errors, for the type and the
    ''' start date.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validateRes As New List(Of IValidateRecordResult)

        If Me.PalletTreatmentTypeId = 0 Then
            validateRes.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Type must be specified."))
        End If
        If Me.PalletId = 0 Then
            validateRes.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If
        If Me.TreatmentStartDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            validateRes.Add(New ValidateRecordResult("TreatmentStartDate", "Treatment Start Date must be specified."))
        End If

        Return validateRes

    End Function

    ''' <summary>
    ''' Adds a ConcurTimeStamp error when IsTimeStampCurrent returns False. SaveRecord calls this
    ''' after ValidateRecord, and the save stops if the shared list is not empty.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Perform Concurrency Test

        If Not Me.IsTimeStampCurrent() Then
            ' Concurrency Error
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", PalletTreatment.ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Builds a filter on OldId and the current ConcurTimeStamp and lets the base overload decide
    ''' whether that pair still matches a stored row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' This Function Returns TRUE If ConcurTimeStamp Is Correct OR The Table Does Not
        ' Support timestamps

        ' ConcurTimeStamp is not supported for this object
        If ("ConcurTimeStamp").Length = 0 Then Return True

        ' Return True if ConcurTimeStamp Ok - otherwise false
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return MyBase.IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Deletes one record. The check below returns Fail for a boxed Integer 0 before any work. Soap
    ''' and Rest clients delegate to the provider, passing EnforceDelete along.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim delRes As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where PalletTreatmentId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                delRes = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, delRes.ErrorMessage) Then
                    If broadCastEvents Then _
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    delRes.Result = IMethodResult.MethodResultStatus.Success
                Else
                    delRes.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return delRes
            Case Else
                Try
                    ' Loads the record into this object first, because the soft-delete check below
                    ' reads this object's DeletedDate.
                    delRes = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date is treated as
                    ' already deleted and returns Success without SQL, audit or broadcast, unless
                    ' EnforceDelete is set. And binds tighter than AndAlso, so this reads Success
                    ' AndAlso (date check And Not EnforceDelete).
                    If delRes.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If


                    'Perform Open
                    If delRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delRes
                    End If

                    ' Perform Delete Checks
                    delRes = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so only its errors can stop the delete here.
                    If delRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delRes
                    End If


                    ' Delete Children First
                    delRes = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' Child deletion runs before this row's DELETE so that dependent rows are
                    ' handled first. Here DeleteChildren always returns Success.
                    If delRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delRes
                    End If

                    ' The delete command is built from an Id "=" filter, and the command is
                    ' disposed after execution through Using.
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        Using myCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myCommand)
                        End Using

                        ' RecordIsDeleted is set only after the command has run without throwing,
                        ' then the audit and optional broadcast follow.
                        Me.RecordIsDeleted = True

                        Me.DeleteRecordAudit()

                        If broadCastEvents Then _
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                    End With
                Catch ex As Exception
                    If TypeOf (ex) Is SqlException Then
                        ' Only a SqlException with this error number is reported through
                        ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                        ' generic message below.
                        If CType(ex, SqlException).Number = 547 Then
                            'Number	547
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

                        End If

                    End If
                    ' Any exception that is not a SqlException numbered 547, including errors from
                    ' the audit or the broadcast, is returned with its message instead of being
                    ' rethrown.
                    Return New MethodResult("Error Deleting 'Pallet Treatment' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function


    ''' <summary>
    ''' Reports whether a delete may proceed. Soap and Rest clients ask the provider, which fills
    ''' the error and warning messages. Locally there are no checks, so the result depends only on
    ''' those messages and ignoreWarnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim delRes As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, delRes.ErrorMessage, delRes.WarningMessage, ignoreWarnings) Then
                    delRes.Result = IMethodResult.MethodResultStatus.Success
                Else
                    delRes.Result = IMethodResult.MethodResultStatus.Fail

                End If
                Return delRes

            Case Else

                Dim className As String = Me.ClassNameAsWords


                ' The order matters: an error message always fails, ignoreWarnings then gives
                ' Success, a warning message fails, and otherwise the result is Success.
                If Len(delRes.ErrorMessage) > 0 Then
                    Return delRes
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(delRes.WarningMessage) > 0 Then
                    Return delRes
                Else
                    delRes.Result = IMethodResult.MethodResultStatus.Success
                    Return delRes
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a separate instance, built from mSysArgs alone without mDbTransaction, to the
        ' base overload together with the ids and flags.
        Return DeleteRecordsByIds(New PalletTreatment(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a fresh FilterArguments with only its constructor's default DeletedDate parameter,
        ' with no broadcast and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled for this class, so this always returns Success. The Catch only
    ''' wraps an exception from creating the result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim delRes As IMethodResult

        Try
            delRes = New MethodResult(IMethodResult.MethodResultStatus.Success)

            Return delRes
        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Pallet Treatment", ex)
        End Try
    End Function
    ''' <summary>
    ''' When EnforceDelete is on, ClearFilterParameters runs on the fresh filter before the caller
    ''' adds its key. Otherwise the filter keeps the DeletedDate parameter its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' Delete filterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#Region "Foreign used in delete function to support cascaded soft delete"
    ''' <summary>
    ''' Deletes every row for one treatment type through the shared delete filter, so EnforceDelete
    ''' decides whether the default DeletedDate parameter stays.
    ''' </summary>
    Public Function DeleteRecordsByPalletTreatmentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = Me.GetDeleteFilterArguments()
        filterArgs.PalletTreatmentTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same as above, but keyed on PalletId.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = Me.GetDeleteFilterArguments()
        filterArgs.PalletId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region
    ''' <summary>
    ''' Reopens the record in a separate instance, resets its DeletedDate to EmptyDateValue and
    ''' saves it, throwing ApplicationException if either step fails. For example, a DeletedDate of
    ''' 10:30 gives 10:29, which is passed to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        Const TIME_SHIFT As Integer = -1
        Dim adjustedDateTime As Date
        If "DeletedDate".Length <> 0 Then
            Dim datLookup As New PalletTreatment(mSysArgs, Me.mDbTransaction)
            Dim result As IMethodResult = datLookup.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
            ' The time is read before DeletedDate is reset, because the reset overwrites the value
            ' this calculation needs.
            adjustedDateTime = datLookup.DeletedDate.AddMinutes(TIME_SHIFT)
            datLookup.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = datLookup.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
            Me.ReActivateChildRecords(value, adjustedDateTime)
        End If
    End Sub

    ''' <summary>
    ''' Has no body, so reactivating a record affects no other table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub


#Region "Class Collection Retrieval Methods"

#Region "By Id Retrieval"

#End Region

#Region "Retrieval Methods"
    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies. The
    ''' List version below passes Nothing instead.
    ''' </summary>
    Public Function PalletTreatments() As System.Linq.IQueryable(Of PalletTreatment)
        Return PalletTreatments(New FilterArguments)
    End Function


    ''' <summary>
    ''' Runs the full nine-column SELECT with the filter, then turns each result row into its own
    ''' PalletTreatment sharing mSysArgs and mDbTransaction.
    ''' </summary>
    Private Function PalletTreatments(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PalletTreatment)
        Dim items As New List(Of PalletTreatment)
        Dim dataTable As DataTable
        Dim item As PalletTreatment
        Dim str_SQL As String
        Dim orderBySql As String

        str_SQL = "SELECT  PalletTreatmentId, PalletTreatmentTypeId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, TreatmentStartDate, Reference, TreatmentEndDate FROM [dbo].[PalletTreatment]"

        orderBySql = String.Empty
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, str_SQL, orderBySql)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In dataTable.Rows
            item = New PalletTreatment(mSysArgs, mDbTransaction)
            ' Each item loads its own row, so changes made to one item do not affect this object
            ' or the other items.
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next


        ' AsQueryable over an array gives an in-memory query, so further LINQ operators run in
        ' .NET, not in SQL.
        Return items.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments with its default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)

    End Function
    ''' <summary>
    ''' Returns a DataTable of rows joined to their treatment type. Soap and Rest clients get the
    ''' provider's table. Locally, only an empty OptionalStringArgument is accepted, and any other
    ''' value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable
        Dim str_SQL As String
        Dim selectSql As String
        Dim orderBySql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        str_SQL = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        selectSql = ""

                        ' The INNER JOIN drops treatments whose type row is missing. The
                        ' PalletTreatment column joins code and description, so code HT with
                        ' description Heat gives "HT-Heat".
                        str_SQL = "SELECT PalletTreatment.PalletTreatmentId, PalletTreatment.PalletId, PalletTreatmentType.PalletTreatmentTypeId, PalletTreatmentType.PalletTreatmentTypeCode + '-' + PalletTreatmentType.PalletTreatmentTypeDescription AS PalletTreatment, PalletTreatment.TreatmentStartDate, PalletTreatment.Reference, PalletTreatment.TreatmentEndDate FROM PalletTreatment INNER JOIN PalletTreatmentType ON PalletTreatment.PalletTreatmentTypeId = PalletTreatmentType.PalletTreatmentTypeId"

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's conditions and is passed to CreateCommand
                ' together with the filter, the SQL and the order.
                whereSql = Data.CreateWhereFromArrayList(filterArgs)

                Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, str_SQL, whereSql, orderBySql, selectSql)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
        End Select
        Return datTable
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments with its default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the two-column list (ID and Type) for combo boxes and passes it to the base method,
    ''' which runs it. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim str_Sql As String
        Dim orderBySql As String
        Dim whereSql As String
        Dim extraJoinClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                extraJoinClause = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps treatments that have no matching type, and their Type
                ' value comes back null.
                str_Sql = "SELECT  [dbo].[PalletTreatment].PalletTreatmentId As [ID], [dbo].[PalletTreatmentType].PalletTreatmentTypeDescription AS [Type] FROM [dbo].[PalletTreatment]  LEFT OUTER JOIN [dbo].[PalletTreatmentType] ON [dbo].[PalletTreatment].PalletTreatmentTypeId = [dbo].[PalletTreatmentType].PalletTreatmentTypeId"


                ' This overwrites the empty order set above, so the list is always sorted by type
                ' description.
                orderBySql = " ORDER BY dbo.PalletTreatmentType.PalletTreatmentTypeDescription ASC"
            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, str_Sql, whereSql, orderBySql, extraJoinClause)

    End Function

    ''' <summary>
    ''' Starts from an empty key-name array (ReDim to -1 gives zero elements) and uses whatever
    ''' GetMappedFieldNames returns as the key columns for the uniqueness test on the DataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim keyFieldNames() As String
        ReDim keyFieldNames(-1)

        keyFieldNames = Me.GetMappedFieldNames(keyFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
    End Function

    'Overload used from List Search window.

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        'use the default order by
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the grid list with display-friendly column aliases and passes it to the base
    ''' FetchList. A Nothing filter is replaced with a new one, so its default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim str_Sql As String
        Dim extraJoinClause As String
        Dim whereSql As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so rows without a matching type or pallet are left out of
                ' the list.
                str_Sql = "SELECT [dbo].[PalletTreatment].PalletTreatmentId AS [ID], [dbo].[PalletTreatmentType].PalletTreatmentTypeId, [dbo].[PalletTreatmentType].PalletTreatmentTypeDescription AS [Type], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[PalletTreatment].DeletedDate AS [Deleted Date], [dbo].[PalletTreatment].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PalletTreatment].TreatmentStartDate AS [Treatment Start Date], [dbo].[PalletTreatment].Reference AS [Reference], [dbo].[PalletTreatment].TreatmentEndDate AS [Treatment End Date] FROM [dbo].[PalletTreatment]  INNER JOIN dbo.[PalletTreatmentType] ON [dbo].[PalletTreatment].[PalletTreatmentTypeId] = dbo.[PalletTreatmentType].[PalletTreatmentTypeId] INNER JOIN dbo.[Pallet] ON [dbo].[PalletTreatment].[PalletId] = dbo.[Pallet].[PalletId]"
                extraJoinClause = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return (MyBase.FetchList(filterArgs, str_Sql, whereSql, orderBySql, extraJoinClause))
    End Function

    ''' <summary>
    ''' Only Soap and Rest clients can fetch a named DataSet, through the provider. Locally, every
    ''' fetchName throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    'Used For Class Specific Costume Methods
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Only Soap and Rest clients forward to the provider. Locally, every methodName returns
        ' False with errmsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    'Used For Class Specific Costume Methods
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        ' The same split as above for the DataSet overload: provider for Soap and Rest, otherwise
        ' False with errMsg naming the unsupported fetch.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.Rest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region


#Region "Collection Of Records As List Collections" 'ListAsCollectionClasses
    ''' <summary>
    ''' Passes Nothing, not a new FilterArguments, so the default DeletedDate parameter from the
    ''' FilterArguments constructor is not added.
    ''' </summary>
    Public Function ListAsPalletTreatments() As List(Of PalletTreatment)
        Return ListAsPalletTreatments(Nothing)
    End Function


    ''' <summary>
    ''' Same query and per-row loading as PalletTreatments, but returns the List itself instead of a
    ''' queryable array.
    ''' </summary>
    Private Function ListAsPalletTreatments(ByVal filterArgs As IFilterArguments) As List(Of PalletTreatment)
        Dim items As New List(Of PalletTreatment)
        Dim dataTable As DataTable
        Dim item As PalletTreatment
        Dim str_SQL As String
        Dim orderBySql As String

        str_SQL = "SELECT  PalletTreatmentId, PalletTreatmentTypeId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, TreatmentStartDate, Reference, TreatmentEndDate FROM [dbo].[PalletTreatment]"

        orderBySql = String.Empty
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, str_SQL, orderBySql)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In dataTable.Rows
            item = New PalletTreatment(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next


        Return items
    End Function

#End Region

#End Region


#End Region ' Methods

#Region "Foreign Key Views - Used From Parent To List All Child Records"
#Region "PalletTreatmentTypeId"

    ''' <summary>
    ''' Returns the treatments of one type whose DeletedDate is on or after the given date, using
    ''' the in-memory queryable list.
    ''' </summary>
    Public Function PalletTreatmentsByPalletTreatmentTypeId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of PalletTreatment) 'PalletTreatmentsBy
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTreatmentTypeId("=") = value
            Return Me.PalletTreatments(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' The same type and DeletedDate conditions, returned through ListAsDataTable, so Soap and Rest
    ''' clients are served by the provider.
    ''' </summary>
    Public Function ListAsDataTableByPalletTreatmentTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletTreatmentTypeId("=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' The same conditions, returned as a List of separately loaded objects.
    ''' </summary>
    Public Function ListAsPalletTreatmentsByPalletTreatmentTypeId(ByVal value As Integer, deletedDate As Date) As List(Of PalletTreatment)
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletTreatmentTypeId("=") = value
            Return Me.ListAsPalletTreatments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' The same conditions, applied to the ID/Type combo list.
    ''' </summary>
    Public Function FetchListForComboControlByPalletTreatmentTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletTreatmentTypeId("=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region
#Region "PalletId"

    ''' <summary>
    ''' Treatments for one pallet whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function PalletTreatmentsByPalletId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of PalletTreatment) 'PalletTreatmentsBy
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
            Return Me.PalletTreatments(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Takes a whole list of pallet ids and adds it as one PalletId parameter with "=" and an empty
    ''' first argument, then runs ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(ByVal value As System.Collections.Generic.List(Of Integer), deletedDate As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .AddParameter("", "PalletId", DbType.Int32, value, "=")
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Single-pallet form, using the typed PalletId filter property.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Single-pallet conditions, returned as a List of separately loaded objects.
    ''' </summary>
    Public Function ListAsPalletTreatmentsByPalletId(ByVal value As Integer, deletedDate As Date) As List(Of PalletTreatment)
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
            Return Me.ListAsPalletTreatments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Single-pallet conditions, applied to the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region
#End Region
#Region "Date Retrieval Methods"
    ''' <summary>
    ''' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function PalletTreatmentsByDeletedDate(value As Date) As System.Linq.IQueryable(Of PalletTreatment)
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        With filterArgs

            .DeletedDate(">=") = value
            Return Me.PalletTreatments(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate-only filter, returned as a DataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate-only filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsPalletTreatmentsByDeletedDate(ByVal value As Date) As List(Of PalletTreatment)
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value
            Return Me.ListAsPalletTreatments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' DeletedDate-only filter, applied to the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs

            .DeletedDate(">=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region
#Region "Foreign Key Views - Used For Record Count Of All Child Record"
#Region "PalletTreatmentTypeId"
    ''' <summary>
    ''' Counts the rows for one type whose DeletedDate is on or after the given date, using the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPalletTreatmentTypeId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTreatmentTypeId("=") = value
            Return Me.RecordCount(filterArgs)

        End With
    End Function

#End Region
#Region "PalletId"
    ''' <summary>
    ''' Counts the rows for one pallet under the same DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
            Return Me.RecordCount(filterArgs)

        End With
    End Function

#End Region
#End Region
#Region "Date Record Count"
    ''' <summary>
    ''' Counts the rows whose DeletedDate is on or after the given date, with no key condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
            Return Me.RecordCount(filterArgs)

        End With
    End Function

#End Region
    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. Class-specific setup
    ''' is in NewCommon below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the class name used in messages and turns on
    ''' DeletedDate handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = PalletTreatment.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The same nine columns as FieldNames.OpenRecordSelect and the list loaders, in the order of
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PalletTreatmentId, PalletTreatmentTypeId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, TreatmentStartDate, Reference, TreatmentEndDate FROM [dbo].[PalletTreatment]"
    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter writes a dictionary into the
    ''' row, creating one through NewData if none exists yet.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OpenRecord and SaveRecord are not involved here, so OldId is set directly, which
            ' lets a later UPDATE and timestamp check locate this record.
            Me.OldId = Me.ID
            ' A key of 0 marks the data as new, so a dictionary with PalletTreatmentId 42 leads to
            ' an UPDATE and one with 0 leads to an INSERT.
            Me.mbIsNew = CType(mDataRow("PalletTreatmentId"), Integer) = 0

            ' Set record deleted
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)


        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema and its defaults. New rows start with key 0, type 0, PalletId -1,
    ''' empty dates, an empty Reference and no timestamp, and these are the values that
    ''' ValidateRecord and the lookup properties test.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'MUST SET CONSTR FOR INITIAL VALUES  
        Dim col As DataColumn
        Dim datTable As DataTable
        datTable = New DataTable
        With datTable
            col = New DataColumn("PalletTreatmentId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(PalletTreatment.DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PalletId", GetType(System.Int32))
            ' The -1 default is the value the Pallet property treats as "no pallet", which makes
            ' it return a blank Pallet without querying.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            ' Has no default, so it stays DBNull until AddNew or loaded data sets it; the
            ' CreatedDateTime getter returns MinValue in that case.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = CType(Nothing, Byte())
            .Columns.Add(col)
            col = New DataColumn("TreatmentStartDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("Reference", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("TreatmentEndDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
        End With
        mDataTable = datTable
    End Sub

#Region "FilterArguments"
    ''' <summary>
    ''' Typed filter conditions on the PalletTreatment columns. Each setter records a
    ''' table-qualified column, DbType, value and operator. The getters ignore the operator argument
    ''' and read by table and column only.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=", and callers here always pass it explicitly, for example
        ''' .Id("=") = value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTreatmentId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletTreatmentId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property PalletTreatmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, PalletTreatment.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, PalletTreatment.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Each DateRangeSet method hands a from/to pair for its column to SetDateRange, as the
        ''' single-operator property cannot express a range.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Sent as DbType.Binary, and used by IsTimeStampCurrent to compare the stored timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property TreatmentStartDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "TreatmentStartDate", Date.MinValue)
            End Get
            Set(ByVal Value As System.DateTime)
                MyBase.SetFilter(TABLE_NAME, "TreatmentStartDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub TreatmentStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "TreatmentStartDate", fromDate, toDate)
        End Sub

        Public Property Reference(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal Value As System.String)
                MyBase.SetFilter(TABLE_NAME, "Reference", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property TreatmentEndDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "TreatmentEndDate", Date.MinValue)
            End Get
            Set(ByVal Value As System.DateTime)
                MyBase.SetFilter(TABLE_NAME, "TreatmentEndDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub TreatmentEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "TreatmentEndDate", fromDate, toDate)
        End Sub

#Region "Constructors"
        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter. This includes the
        ''' filters built by OpenRecord, RecordExists, DeleteRecord and the list methods, unless
        ''' they clear it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#End Region
    End Class


#Region "FieldNames Class"
    ''' <summary>
    ''' Column-name constants. Id and PalletTreatmentId name the same column, and OpenRecordSelect
    ''' repeats the nine-column SELECT.
    ''' </summary>
    Public Class FieldNames

#Region "Data Fields"
        Public Const Id As String = "PalletTreatmentId"

        Public Const PalletTreatmentId As String = "PalletTreatmentId"
        Public Const PalletTreatmentTypeId As String = "PalletTreatmentTypeId"
        Public Const PalletId As String = "PalletId"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const TreatmentStartDate As String = "TreatmentStartDate"
        Public Const Reference As String = "Reference"
        Public Const TreatmentEndDate As String = "TreatmentEndDate"
        Public Const OpenRecordSelect As String = "SELECT  PalletTreatmentId, PalletTreatmentTypeId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, TreatmentStartDate, Reference, TreatmentEndDate FROM [dbo].[PalletTreatment]"

#End Region
        ''' <summary>
        ''' Lists the nine columns once each, with Id left out because it duplicates
        ''' PalletTreatmentId, in the order of mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PalletTreatmentId, PalletTreatmentTypeId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, TreatmentStartDate, Reference, TreatmentEndDate}
        End Function
    End Class
#End Region
#End Region
End Class
