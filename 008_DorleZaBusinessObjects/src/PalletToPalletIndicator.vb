' Keeps one row of the PalletToPalletIndicator table, which links a pallet to a pallet indicator
' by their two integer keys and adds a soft-delete DeletedDate and a ConcurTimeStamp rowversion.
' Each instance holds its values in mDataRow, which mDataTableInit shapes and AddNew, OpenRecord
' or RecordData fill, and every field property reads or writes that row directly. SaveRecord
' validates locally and against the database, then builds an INSERT or a timestamp-guarded UPDATE,
' copies the new id and timestamp back, audits and broadcasts. DeleteRecord reopens the row, skips
' rows already marked deleted, then deletes, audits and broadcasts. Web service and JSON clients
' hand saves, deletes and most listings to DalvaVanProvider, while the nested FilterArguments
' class carries the column filters used by the queries and keyed helpers.
Option Explicit On

Imports System.Collections.Generic
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text

''' <summary>
''' DataContractAttribute marks the class for data-contract serialization of its public members.
''' </summary>
<DataContractAttribute()> Public Class PalletToPalletIndicator
    Inherits BaseBusinessClass

#Region " Class Code - Do Not Remove "

    ''' <summary>
    ''' PalletId is the display field, the find member, a filter column and the first INSERT column,
    ''' so this one constant names the pallet column in all of those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletId"
    Public Const ClassNameToText As String = "Pallet To Pallet Indicator"
    ''' <summary>
    ''' Bracketed, schema-qualified table name; it is concatenated into the SQL text and also used
    ''' as the table part of every filter key in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletToPalletIndicator]"

    ''' <summary>
    ''' Cached related records, created on first use by the Pallet and PalletIndicator properties
    ''' and reused while their ID still equals the key stored in mDataRow.
    ''' </summary>
    Private _pallet As Pallet
    Private _palletIndicator As PalletIndicator

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored row no
    ''' longer carries the timestamp this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable only when OptionalStringArgument is empty; PalletId comes back under
    ''' the column name [Pallet].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletToPalletIndicatorId, PalletId As [Pallet] FROM [dbo].[PalletToPalletIndicator]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletId"

#End Region

#Region " Overrides "

#Region "CreateInstanceOfFilterArguments"
    ''' <summary>
    ''' Returns this class's own FilterArguments, whose constructor already adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region "GetPropertyFieldName"
    ''' <summary>
    ''' Maps a property name to the table column used when that property appears in a filter
    ''' expression, for example ID becomes PalletToPalletIndicatorId. Any name not listed throws
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sMemberName As String = m.Name
        Select Case sMemberName
            Case "ID"
                Return "PalletToPalletIndicatorId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PalletIndicatorId"
                Return "PalletIndicatorId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' You must add a case for the property name you get the complier error:
                ' 1. In this scenario 'Return Nothing' would cause a gui crash
                ' 2. Returning string.empty causes runtime errors if a like clause is used
                Throw New NotSupportedException("Using the property '" & sMemberName & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "GenericUIEnabled"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "ToString"
    ''' <summary>
    ''' Delegates to UniqueDescription, so calling ToString can open the pallet record and can throw
    ''' when that open fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

#Region "UniqueDescription"
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the result is just the pallet's own UniqueDescription;
            ' reading Pallet may query the database and throws ApplicationException if the pallet
            ' cannot be opened.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Pallet.UniqueDescription)
            Return sb.ToString
        End Get
    End Property
#End Region

#Region "FindMember"
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "PrimaryKeyFieldName"
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PalletToPalletIndicatorId"
        End Get
    End Property
#End Region

#Region "ValueMember"
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PalletToPalletIndicatorId"
        End Get
    End Property
#End Region

#Region "DisplayMember"
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "TableName"
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "ObjectHasBeenUpdated"
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "ID"
    ''' <summary>
    ''' A DBNull key reads as 0, which is the value OpenRecord and DeleteRecord treat as not
    ''' specified.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PalletToPalletIndicatorId")) Then
                Return 0
            Else
                Return mDataRow("PalletToPalletIndicatorId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter above will then report
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PalletToPalletIndicatorId") = DBNull.Value
            Else
                mDataRow("PalletToPalletIndicatorId") = value
            End If
        End Set
    End Property
#End Region

#Region "Parent Field"
    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <[Required](ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletId As Integer
        Get
            ' The column default is -1 for a new row, which the Pallet property and ValidateRecord
            ' treat as no pallet chosen.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the pallet for PalletId. On first use a blank Pallet is created with AddNew;
    ''' afterwards, if the cached ID differs from PalletId, -1 gives a blank record again and any
    ''' other value is opened. Example: PalletId 42 with a cached blank pallet opens record 42; a
    ''' second read finds ID 42 equal and runs no query.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If (CType(.ID, Integer) <> PalletId) Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PalletId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next read retries the open; the With
                            ' block still holds its own reference, so ClassNameAsWords in the
                            ' message below remains readable.
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property
#End Region

#Region "PalletIndicatorId"
    <DisplayName("Pallet Indicator")>
    <RadPropertyKey(TABLE_NAME, "PalletIndicatorId")>
    <[Required](ErrorMessage:="Pallet Indicator is required")>
    <UIHint("DDLPalletIndicators")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletIndicatorId As Integer
        Get
            Return mDataRow("PalletIndicatorId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletIndicatorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load as Pallet, keyed on PalletIndicatorId. Only -1 takes the blank AddNew path,
    ''' so the column default of 0 goes to OpenRecord unless the cached ID already equals 0.
    ''' </summary>
    Public ReadOnly Property PalletIndicator As PalletIndicator
        Get
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()
            End If
            With _palletIndicator
                If (CType(.ID, Integer) <> PalletIndicatorId) Then
                    If PalletIndicatorId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PalletIndicatorId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means a later read starts again
                            ' from a fresh PalletIndicator instance.
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletIndicator
        End Get
    End Property
#End Region


#Region "DeletedDate"
    ''' <summary>
    ''' The display format shows the date only, although the column holds a full DateTime.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing (the default Date) is stored as EmptyDateValue, and
            ' RecordIsDeleted follows the comparison: setting the current time flags the record
            ' deleted, setting Nothing clears the flag.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region

#Region "CreatedDateTime"
    ''' <summary>
    ''' Read-only here; AddNew stamps it locally, but the INSERT built by CreateInsertDbCommand does
    ''' not send this column.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value is returned as Nothing, which for Date is the default date value
            ' rather than a null reference.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
#End Region

#Region "ConcurTimeStamp"
    ''' <summary>
    ''' Sent as InputOutput on update so the WHERE clause can compare it, and refreshed from the
    ''' database after every successful save.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return CType(mDataRow("ConcurTimeStamp"), Global.System.Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "AddNew"
    ''' <summary>
    ''' Replaces mDataRow with a fresh row and resets the state flags, so any previously loaded
    ''' values are dropped; OldId 0 and mbIsNew True make the next SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This local timestamp is not part of the INSERT column list, so it only reflects creation
        ' time on the instance until the row is reopened.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
#End Region

#Region "Clone"
    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the instance new, so the next
    ''' SaveRecord inserts a copy; on insert the timestamp parameter is output-only, so the old
    ''' ConcurTimeStamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PalletToPalletIndicatorId") = 0
    End Sub
#End Region

#Region "RecordExists"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; Nothing is not DBNull and, assigned to the Integer Id
    ''' filter, becomes 0 before the filter overload runs.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function
#End Region

#Region "InitDataRow"
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a blank row whose column defaults the base InitDataRow can
        ' copy for each name in FieldNames.ToArray.
        Dim newRow As DataRow = (New PalletToPalletIndicator(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub
#End Region

#Region "GetIdByCode"
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "OpenRecord"
    ''' <summary>
    ''' A key of 0 fails at once without touching the database; the value is converted with CType,
    ''' so a numeric string such as "5" opens record 5 while a non-numeric value throws.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the pallet alone, so when a pallet has several indicator links the base open
    ''' routine decides which one is loaded.
    ''' </summary>
    Public Function OpenRecordByPalletId(palletId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PalletId = palletId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForPalletId(palletId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PalletId = palletId
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "SaveRecord"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The Add or Change action is chosen from mbIsNew before any branch, so both the provider path
    ''' and the SQL path broadcast and audit the same action type.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim eActionType As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eActionType = IObjectEvents.zalbeRexAction.Add
        Else
            eActionType = IObjectEvents.zalbeRexAction.Change
        End If
        ' Web service and JSON clients hand the whole save to DalvaVanProvider. Local
        ' validation, the concurrency check and the audit below do not run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Dim webresult As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, webresult.ErrorMessage)) Then
                    If broadCastEvents Then
                        Broadcast(eActionType, ID)
                    End If
                    webresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webresult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return webresult
            Case Else
        End Select

        ' ReOpenRequired is reset on every local save and set again only when the UPDATE matches
        ' no row.
        ReOpenRequired = False
        ' Local checks run first and the database checks append to the same list; any error from
        ' either returns before SQL is built, with the whole error list in the result.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Nothing changed since the last load or save, so no SQL, audit or broadcast is issued.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' The command is chosen by mbIsNew, and the same flag decides whether ConcurTimeStamp
            ' is sent or only returned.
            Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows on update means no row matched both OldId and the loaded
            ' timestamp, so another save or a removal got there first; the caller receives Changed
            ' and should reopen the record.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Changed)
            End If

            If mbIsNew Then
                ' ReturnId is filled by SCOPE_IDENTITY in the INSERT batch, giving the new row its
                ' database key.
                mDataRow("PalletToPalletIndicatorId") = CType(mDb.GetParameterValue(myCommand, "ReturnId"), Integer)
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' The timestamp written by this save is copied back so the next update's WHERE
                ' clause compares against it.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
            End If

            ' Audit runs after the key and timestamp are known and before AcceptChanges marks the
            ' row's current values as original.
            SaveRecordAudit(eActionType)

            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(eActionType, ID)
            End If
            ' OldId now matches the saved key, so the next update's WhereId targets this row.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' On an exception mbIsNew and the row state are left as they were, so a retry of a new
            ' record attempts the insert again.
            result = New MethodResult("Error Saving Pallet To Pallet Indicator", ex)
        End Try
        Return result

    End Function
#End Region

#Region "SaveCheckedListData"
    ''' <summary>
    ''' Synchronises the indicator links of one pallet: parentId is the pallet key, each checked
    ''' value is an indicator key to link and each unchecked value an indicator key to unlink.
    ''' Example: parent 10, checked {3, 5}, unchecked {7} creates (10,3) and (10,5) where missing
    ''' and removes (10,7) if present. The first failing save or delete is returned, and links
    ''' already written before it stay written.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Dim webresult As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, webresult.ErrorMessage)) Then
                    webresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webresult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return webresult
            Case Else
        End Select

        ' parentId is converted with CType, so it must hold a value convertible to Integer.
        Dim parentPalletId As Integer = CType(parentId, Integer)
        Dim filterArgs As New FilterArguments
        With filterArgs
            For Item As Integer = 0 To checkedValues.Length - 1
                Dim checkedId As Integer = checkedValues(Item)
                ' Also, if some action occured which caused all children to be deleted, we'd go crazy creating new record here.
                .ClearFilterParameters()
                ' The parameters are cleared on each pass so the pallet and indicator pair does
                ' not pile up over earlier iterations.
                .PalletId = parentPalletId
                .PalletIndicatorId = checkedId
                If Not RecordExists(filterArgs) Then
                    ' This instance is reused as the working record, so after the loop it holds
                    ' the last link inserted rather than the state it had before the call.
                    AddNew()
                    PalletId = parentPalletId
                    PalletIndicatorId = checkedId
                    ' SaveRecord(False) skips per-item broadcasts but still runs full validation,
                    ' so linking a second indicator of a type the pallet already has fails and
                    ' stops the loop with that result.
                    Dim mr As IMethodResult = SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                End If
            Next
            For Item As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedId As Integer = unCheckedValues(Item)
                .ClearFilterParameters()
                .PalletId = parentPalletId
                .PalletIndicatorId = unCheckedId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays True on this instance after the call, which also changes
                    ' how GetDeleteFilterArguments and DeleteRecord behave later.
                    EnforceDelete = True
                    ' Passes False to skip broadcasts and True to ignore warnings, following the
                    ' argument order used by DeleteRecordsByPalletId.
                    Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region

#Region "HasChanges"
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
#End Region

#Region "SaveRecordDbCommandCreate"
    ''' <summary>
    ''' The INSERT or UPDATE is chosen from mbIsNew while bIsInsert only sets the timestamp
    ''' parameter direction; SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDBCommand As DbCommand
        If mbIsNew Then
            myDBCommand = CreateInsertDbCommand(myDb)
        Else
            myDBCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDBCommand, bIsInsert)
        Return myDBCommand
    End Function

    ''' <summary>
    ''' Writes the three user columns; the key and the new ConcurTimeStamp are produced by the
    ''' database and read back in the same batch through the output parameters, using SCOPE_IDENTITY
    ''' so only this statement's identity is taken.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSQL As New StringBuilder
        sbSQL.Append("INSERT INTO [dbo].[PalletToPalletIndicator](")
        sbSQL.Append(DISPLAY_FIELDNAME)
        sbSQL.Append(", PalletIndicatorId")
        sbSQL.Append(", DeletedDate")
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @PalletId")
        sbSQL.Append(", @PalletIndicatorId")
        sbSQL.Append(", @DeletedDate")
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletToPalletIndicator] WHERE PalletToPalletIndicatorId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSQL.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the key and
    ''' the loaded timestamp to match, and the trailing SELECT returns the key and the fresh
    ''' timestamp through the output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSQL As New StringBuilder
        sbSQL.Append("UPDATE [dbo].[PalletToPalletIndicator] SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet())
        sbSQL.Append(" WHERE PalletToPalletIndicatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletToPalletIndicator] WHERE PalletToPalletIndicatorId=@WhereId")

        Dim myDBCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
        ' WhereId uses OldId, the key the record was loaded or last saved with, not the current ID
        ' column.
        myDb.AddInParameter(myDBCommand, "WhereId", DbType.Int32, OldId)
        Return myDBCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in the INSERT text; DISPLAY_FIELDNAME yields
        ' @PalletId.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "PalletIndicatorId", DbType.Int32, PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires the command to be a SqlCommand, so this method only works against the
        ' SQL Server provider.
        Dim sqlPara As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            sqlPara.Direction = ParameterDirection.Output
        Else
            ' On update the loaded timestamp goes in for the WHERE comparison and the new one
            ' comes back out through the same parameter.
            sqlPara.Direction = ParameterDirection.InputOutput
            sqlPara.Value = ConcurTimeStamp
        End If
        ' Added for both statements; the INSERT fills it from SCOPE_IDENTITY and the UPDATE copies
        ' WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region "ValidateRecord"
    ''' <summary>
    ''' Checks only values held in the row, with no database access; the database checks are made
    ''' separately by ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Zero, or the -1 default, means not chosen. The waste pallet (-2, the registry's
        ' WastePalletId) is a real pallet. Both keys must be set before any database check runs.
        If PalletId = 0 OrElse PalletId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet must be specified."))
        End If
        ' The column default is 0, so a new record whose indicator was never set fails here.
        If PalletIndicatorId = 0 Then
            errors.Add(New ValidateRecordResult("PalletIndicatorId", "Pallet Indicator must be specified."))
        End If
        Return errors
    End Function

#End Region

#Region "IsTimeStampCurrent"
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        ' The stored row is looked up by OldId together with the loaded timestamp, and the base
        ' overload reports whether that combination still exists.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Deletes by key in fixed steps: reopen the row, skip it if already deleted, ask
    ''' DeleteRecordOK, delete children, run the delete command, then audit and broadcast. Each
    ''' failing step returns its result and stops the sequence.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) is True only for a boxed Integer zero, so a Long 0 or the string "0" passes
        ' this guard and fails later in OpenRecord or the conversions.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PalletToPalletIndicatorId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Dim webresult As New MethodResult
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, webresult.ErrorMessage)) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    webresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webresult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return webresult
            Case Else
        End Select

        Try
            ' > Read the current delete flag value from the table so we know whether to audit this deletion or not
            Dim result As IMethodResult = OpenRecord(value)

            ' A DeletedDate earlier than the server date counts as already deleted. The method
            ' then returns Success without deleting or auditing again, unless EnforceDelete is
            ' set. This test runs only after the open succeeded.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                ' > Record already deleted - don't try to delete it again
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            ' Calls DeleteRecordOK with ignoreWarnings True whatever the caller passed, so
            ' warnings never block a delete made through this method.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            ' The delete command is built from the Id filter; its affected-row count is not
            ' checked.
            Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using

            ' The deleted flag is set before DeleteRecordAudit runs.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' SQL Server error number 547 is turned into the message built by
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other exception gets
            ' the generic delete message.
            If TypeOf ex Is SqlClient.SqlException Then
                Dim sqlEx As SqlClient.SqlException = ex
                If sqlEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Pallet To Pallet Indicator' Record: " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region "DeleteRecordOK"
    ''' <summary>
    ''' On the local path the checks run in order: an error message returns the Failed result,
    ''' ignoreWarnings then returns Success, a warning returns the Failed result carrying it, and
    ''' otherwise Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)               ' > Specific errors are posting by code onto the method results object, so don't specify an error message here as well

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                ' The provider fills the error and warning messages on the same result object
                ' passed by reference.
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
        End Select

        Dim sMsg As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        ' > Record can be deleted
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function
#End Region

#Region "DeleteRecordsTable"
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The fresh instance is built with sysArgs only, so it does not carry this instance's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New PalletToPalletIndicator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter holds only what the FilterArguments constructor adds, and the delete runs without
    ''' broadcasts or ignored warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so the method returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet To Pallet Indicator", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, ClearFilterParameters runs before the caller adds its key; otherwise
    ''' the constructor's default DeletedDate parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link of one pallet through the base filtered delete, with the caller's
    ''' broadcast and warning choices.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link that uses one indicator, built the same way as DeleteRecordsByPalletId.
    ''' </summary>
    Public Function DeleteRecordsByPalletIndicatorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region "ReActivateRecord"
    ''' <summary>
    ''' Undeletes a record through a separate instance on the same transaction: the stored
    ''' DeletedDate is captured one minute earlier, cleared to EmptyDateValue and saved with full
    ''' validation. Example: deleted at 10:30 gives 10:29 as the boundary passed to
    ''' ReActivateChildRecords. A failed open or save throws ApplicationException with the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Return
        End If
        Dim ptpi As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = ptpi.OpenRecord(value)
        If result.Result = IMethodResult.MethodResultStatus.Success Then
            Dim originalDeletedDate As Date = ptpi.DeletedDate.AddMinutes(-1)
            ptpi.DeletedDate = Constants.EmptyDateValue
            result = ptpi.SaveRecord()
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                ' > I have never seen where we would want to reactivate child records based on their occurance.  They should be reactivated automatic based on the parent record getting reactivated.
                ReActivateChildRecords(value, originalDeletedDate)
            Else
                Throw New ApplicationException(result.ErrorMessage)
            End If
        Else
            Throw New ApplicationException(result.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Left empty; this class reactivates no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region


#Region "*Listings"

#Region "List - Paged Listing"
#Region "PalletToPalletIndicators"
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies; the result is
    ''' backed by an array, so LINQ over it runs in memory rather than as SQL.
    ''' </summary>
    Public Function PalletToPalletIndicators() As IQueryable(Of PalletToPalletIndicator)
        Return PalletToPalletIndicators(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each result row becomes a new instance on the same transaction, loaded through
    ''' OpenRecordByDataRow, so the SELECT columns must line up with FieldNames.ToArray.
    ''' </summary>
    Private Function PalletToPalletIndicators(ByVal filterArgs As IFilterArguments) As IQueryable(Of PalletToPalletIndicator)
        Dim list As New List(Of PalletToPalletIndicator)
        Dim dtb As DataTable
        Dim dtr As PalletToPalletIndicator

        ' fields in SELECT statement must be in the same order as the FieldNames structure value declared in the Consts/Enums region
        Dim selectSQL As String = "SELECT " &
                    " PalletToPalletIndicatorId" &
                    ", PalletId" &
                    ", PalletIndicatorId" &
                    ", DeletedDate" &
                    ", CreatedDateTime" &
                    ", ConcurTimeStamp" &
                    " FROM " & TABLE_NAME
        ' No ORDER BY is given, so row order is whatever the database returns.
        Dim orderBySQL As String = String.Empty
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
            dtb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        With dtb
            For Each tableRow As DataRow In .Rows
                dtr = New PalletToPalletIndicator(mSysArgs, mDbTransaction)
                dtr.OpenRecordByDataRow(tableRow)
                list.Add(dtr)
            Next
        End With
        Return list.ToArray.AsQueryable
    End Function
#End Region

#Region "ListAsDataTable"
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is handled locally; any other view name throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Dim selectSQL, fromSQL, orderBySQL, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                fromSQL = ""
            ' Case else create a section for each unique view required
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter parameters, including the default DeletedDate
        ' one when present.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Dim dtb As DataTable
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSql, orderBySQL, fromSQL)
            dtb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        Return dtb
    End Function
#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments()
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns an ID and Pallet column pair for combo lists, sorted by pallet number; an
    ''' unsupported OptionalStringArgument throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSQL, fromSQL, orderBySQL, groupBySQL, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                fromSQL = ""
                ' LEFT OUTER JOIN keeps links whose pallet row is missing, showing a null Pallet
                ' value instead of dropping them.
                selectSQL = "SELECT " &
                            " " & TABLE_NAME & ".PalletToPalletIndicatorId As [ID], " &
                "[dbo].[Pallet].PalletNumber AS [Pallet]" &
                " FROM " & TABLE_NAME & " " &
                " LEFT OUTER JOIN [dbo].[Pallet] ON " & TABLE_NAME & ".PalletId = " & "[dbo].[Pallet].PalletId"
                orderBySQL = " ORDER BY dbo.Pallet.PalletNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSQL, whereSql, orderBySQL, fromSQL)
    End Function

    ''' <summary>
    ''' Uniqueness is judged on PalletId alone, so two links to the same pallet count as duplicates
    ''' even with different indicators.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        ' check record doesnt already exist
        Dim sRowCheckFields() As String = {DISPLAY_FIELDNAME}
        ' Field names are mapped through GetMappedFieldNames before the comparison against the
        ' data table's columns.
        sRowCheckFields = GetMappedFieldNames(sRowCheckFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sRowCheckFields)   ' exclude this row
    End Function
#End Region


#Region "FetchList"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate parameter
    ''' still applies.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim selectSQL, fromSQL, groupBySQL, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any link whose pallet or indicator row is missing, unlike the
                ' LEFT JOIN in FetchListForComboControl.
                selectSQL = "SELECT " &
                            "[dbo].[PalletToPalletIndicator].PalletToPalletIndicatorId AS [ID]" &
                            ", [dbo].[Pallet].PalletId" &
                            ", [dbo].[Pallet].PalletNumber AS [Pallet]" &
                            ", [dbo].[PalletIndicator].PalletIndicatorId" &
                            ", [dbo].[PalletIndicator].PalletIndicatorDescription AS [Pallet Indicator]" &
                            ", [dbo].[PalletToPalletIndicator].DeletedDate AS [Deleted Date]" &
                            ", [dbo].[PalletToPalletIndicator].ConcurTimeStamp AS [Concur Time Stamp]" &
                            " FROM " & TABLE_NAME &
                            " " &
        " INNER JOIN dbo.[Pallet] ON [dbo].[PalletToPalletIndicator].[PalletId] = dbo.[Pallet].[PalletId]" &
        " INNER JOIN dbo.[PalletIndicator] ON [dbo].[PalletToPalletIndicator].[PalletIndicatorId] = dbo.[PalletIndicator].[PalletIndicatorId]"
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSQL, whereSql, orderBySql, groupBySQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        ' No fetch names are defined, so on the local path every call throws SystemException
        ' naming the fetch and the type.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' The local path supports no generic operations: errmsg is filled and False is
                ' returned.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.JSON
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: locally every fetch name is rejected through errMsg
                ' and False.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function
#End Region

#End Region


#Region "[List As Array]"

#Region "Listing Subs"
    ' Gets a list of records
    '   sSQL - SQL command used to get the list items

#Region "ListAsPalletToPalletIndicators"
    Public Function ListAsPalletToPalletIndicators() As List(Of PalletToPalletIndicator)
        ' Passes Nothing rather than a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added here, unlike PalletToPalletIndicators().
        Return ListAsPalletToPalletIndicators(Nothing)
    End Function

    ''' <summary>
    ''' Same load as PalletToPalletIndicators but returns the List itself instead of an in-memory
    ''' IQueryable.
    ''' </summary>
    Private Function ListAsPalletToPalletIndicators(ByVal filterArgs As IFilterArguments) As List(Of PalletToPalletIndicator)
        Dim list As New List(Of PalletToPalletIndicator)
        Dim dtb As DataTable
        Dim dtr As PalletToPalletIndicator

        ' fields in SELECT statement must be in the same order as the FieldNames structure value declared in the Consts/Enums region
        Dim szSelectSQL As String
        szSelectSQL = "SELECT " & _
                    " PalletToPalletIndicatorId" & _
                    ", PalletId" & _
                    ", PalletIndicatorId" & _
                    ", DeletedDate" & _
                    ", CreatedDateTime" & _
                    ", ConcurTimeStamp" & _
                    " FROM " & TABLE_NAME
        Dim orderBySql As String = String.Empty
        Using myCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSelectSQL, orderBySql)
            dtb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each tableRow As DataRow In dtb.Rows
            dtr = New PalletToPalletIndicator(mSysArgs, mDbTransaction)
            dtr.OpenRecordByDataRow(tableRow)
            list.Add(dtr)
        Next

        Return list
    End Function

#End Region

#End Region

#End Region

#Region "*Listing by keys"


#Region "List By Id List As Queryable"

#Region "PalletToPalletIndicatorsByPalletId"
    ''' <summary>
    ''' The "&gt;=" operator keeps rows whose DeletedDate is on or after the given date, combined
    ''' with the pallet key.
    ''' </summary>
    Public Function PalletToPalletIndicatorsByPalletId(value As Integer, deletedDate As Date) As IQueryable(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return PalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "ListAsDataTableByPalletId"
    ''' <summary>
    ''' Same pallet and DeletedDate filter, returned as the DataTable from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region "ListAsPalletToPalletIndicatorsByPalletId"
    ''' <summary>
    ''' Same pallet and DeletedDate filter, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsPalletToPalletIndicatorsByPalletId(value As Integer, deletedDate As Date) As List(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsPalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "FetchListForComboControlByPalletId"
    ''' <summary>
    ''' Same pallet and DeletedDate filter, returned as the ID and Pallet columns for a combo list.
    ''' </summary>
    Public Function FetchListForComboControlByPalletId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "PalletToPalletIndicatorsByPalletIndicatorId"
    ''' <summary>
    ''' Indicator-keyed counterpart of PalletToPalletIndicatorsByPalletId, returning an in-memory
    ''' IQueryable.
    ''' </summary>
    Public Function PalletToPalletIndicatorsByPalletIndicatorId(value As Integer, deletedDate As Date) As IQueryable(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId = value
        Return PalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "ListAsDataTableByPalletIndicatorId"
    ''' <summary>
    ''' Indicator and DeletedDate filter, returned through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPalletIndicatorId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region "ListAsPalletToPalletIndicatorsByPalletIndicatorId"
    ''' <summary>
    ''' Indicator and DeletedDate filter, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsPalletToPalletIndicatorsByPalletIndicatorId(value As Integer, deletedDate As Date) As List(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId = value
        Return ListAsPalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "FetchListForComboControlByPalletIndicatorId"
    ''' <summary>
    ''' Indicator and DeletedDate filter, returned as combo columns.
    ''' </summary>
    Public Function FetchListForComboControlByPalletIndicatorId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "PalletToPalletIndicatorsByDeletedDate"
    ''' <summary>
    ''' Filters on DeletedDate alone with "&gt;=", returning every matching link as an in-memory
    ''' IQueryable.
    ''' </summary>
    Public Function PalletToPalletIndicatorsByDeletedDate(value As Date) As IQueryable(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "ListAsDataTableByDeletedDate"
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region "ListAsPalletToPalletIndicatorsByDeletedDate"
    Public Function ListAsPalletToPalletIndicatorsByDeletedDate(value As Date) As List(Of PalletToPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPalletToPalletIndicators(filterArgs)
    End Function
#End Region

#Region "FetchListForComboControlByDeletedDate"
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region

#Region "Record Count By Key"

#Region "Record Count By ForeignKey"

#Region "RecordCountByPalletId"
    ''' <summary>
    ''' Counts one pallet's links with DeletedDate on or after the given date, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPalletId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "RecordCountByPalletIndicatorId"
    ''' <summary>
    ''' Counts one indicator's links with DeletedDate on or after the given date.
    ''' </summary>
    Public Function RecordCountByPalletIndicatorId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#Region "RecordCountByDeletedDate"
    ''' <summary>
    ''' Counts links whose DeletedDate is on or after the given date, with no key filter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#End Region


#Region "Filter Arguments Class"
    ''' <summary>
    ''' DefaultMember names PalletIds as the class's default member.
    ''' </summary>
    <System.Reflection.DefaultMember("PalletIds")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "PalletIds"
        ''' <summary>
        ''' Each property stores its filter under the table-qualified column with the given
        ''' operator, "=" unless stated; the getter returns an empty list when no PalletIds filter
        ''' is set.
        ''' </summary>
        Public Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            ' for IN/NOTIN use s = FilterOperators.InArray
            ' "Or" operator automatically inserted for multiple values
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region "Id"
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletToPalletIndicatorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletToPalletIndicatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region "PalletId"
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back 0 when no PalletId filter is set, so 0 cannot be told apart from an
                ' explicit filter on 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region "PalletIndicatorId"
        Public Property PalletIndicatorId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletIndicatorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletIndicatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region "DeletedDate"
        ''' <summary>
        ''' Keyed callers assign this with "&gt;=", for example filterArgs.DeletedDate("&gt;=") =
        ''' someDate.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SetDateRange takes both bounds in one call, for filters that need a from and a to date
        ''' on DeletedDate.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
#End Region

#Region "CreatedDateTime"
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
#End Region

#Region "ConcurTimeStamp"
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as DbType.Binary, which IsTimeStampCurrent relies on when it filters by the
                ' loaded timestamp.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' The default DeletedDate parameter is added at construction, so every new FilterArguments
        ''' starts with it before any key filter.
        ''' </summary>
        Public Sub New()
            ' NOTE: If the table has a ConcurTimeStamp field - DO NOT OVERRIDDE IT !!!
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Id and PalletToPalletIndicatorId name the same column; ToArray lists it once, in the column
    ''' order used by the SELECT statements and mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PalletToPalletIndicatorId"
        Public Const PalletToPalletIndicatorId As String = "PalletToPalletIndicatorId"
        Public Const PalletId As String = "PalletId"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same text as GetOpenRecordSelect, so a column change must be made in both.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                    " PalletToPalletIndicatorId" &
                    ", PalletId" &
                    ", PalletIndicatorId" &
                    ", DeletedDate" &
                    ", CreatedDateTime" &
                    ", ConcurTimeStamp" &
                    " FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()
            Dim fields() As String = {
                PalletToPalletIndicatorId,
                PalletId,
                PalletIndicatorId,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp
           }
            Return fields
        End Function
    End Class
#End Region

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through the core Data helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created with NewData first when none exists, so the copy below has a
            ' target.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Load state is derived from the copied values. Example: a dictionary with key 12
            ' gives OldId 12 and mbIsNew False, so the next SaveRecord updates WHERE
            ' PalletToPalletIndicatorId = 12.
            OldId = ID
            ' Reads the column directly with CInt, so the dictionary must supply a numeric key; a
            ' DBNull key here throws instead of reading as 0.
            mbIsNew = CInt(mDataRow("PalletToPalletIndicatorId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the readable class name used in messages such as "Unable to open ... record" and turns
    ''' on UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' MAINTAIN CONSISTENCY - COMMENT OUT ANY ROWS NOT APPLICABLE IN THE TABLE AND DON'T CHANGE THE ORDER
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Column order must match FieldNames.ToArray and mDataTableInit, because rows are loaded by
    ''' position.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' fields must be in the same order as the FieldNames structure value declared in the Consts/Enums region
        Return "SELECT " &
                    " PalletToPalletIndicatorId" &
                    ", PalletId" &
                    ", PalletIndicatorId" &
                    ", DeletedDate" &
                    ", CreatedDateTime" &
                    ", ConcurTimeStamp" &
                    " FROM " & TABLE_NAME
    End Function

#Region "DataTableInit"
    ''' <summary>
    ''' Defines the in-memory row shape and its defaults: key 0, PalletId -1, PalletIndicatorId 0,
    ''' DeletedDate EmptyDateValue, no default for CreatedDateTime and Nothing for ConcurTimeStamp.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable()
        With mDataTable
            Dim Col As DataColumn
            Col = New DataColumn("PalletToPalletIndicatorId", GetType(Integer))
            Col.DefaultValue = 0
            .Columns.Add(Col)

            Col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 marks no pallet chosen; the Pallet property answers it with a blank pallet
            ' instead of opening one.
            Col.DefaultValue = -1
            .Columns.Add(Col)

            Col = New DataColumn("PalletIndicatorId", GetType(System.Int32))
            Col.DefaultValue = 0
            .Columns.Add(Col)

            Col = New DataColumn("DeletedDate", GetType(System.DateTime))
            Col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Col)

            Col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(Col)

            'Add empty column to avoid select all query crash
            Col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            Col.DefaultValue = Nothing
            .Columns.Add(Col)
        End With

    End Sub
#End Region

#End Region

#End Region


#Region "Additional Methods"

#Region "CalculatePalletIndicatorsForReporting"
    ''' <summary>
    ''' Runs the stored procedure sp_CalculatePalletIndicators. It opens and later closes its own
    ''' connection when no transaction is present, or otherwise uses the transaction's connection
    ''' and enlists the command in it.
    ''' </summary>
    Public Function CalculatePalletIndicatorsForReporting() As IMethodResult

        ' When the UseDorrotiaNADocs registry setting is off, the procedure is skipped and
        ' Success is returned.
        If Not Registry.AppReg(mSysArgs, mDbTransaction).UseDorrotiaNADocs Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Dim conn As DbConnection
        If DbTransaction Is Nothing Then
            conn = SysArgs.Db.CreateConnection
            ' This Open sits outside the Try, so a connection failure propagates as an exception
            ' rather than becoming an error result.
            conn.Open()
        Else
            conn = DbTransaction.Connection
        End If
        Try
            Dim cmd As System.Data.SqlClient.SqlCommand
            cmd = New System.Data.SqlClient.SqlCommand("sp_CalculatePalletIndicators", conn)
            ' CommandTimeout is in seconds, allowing the procedure 120 seconds.
            cmd.CommandTimeout = 120
            If DbTransaction IsNot Nothing Then
                ' The cast requires a SqlTransaction, so this path only works with the SQL Server
                ' provider.
                cmd.Transaction = CType(DbTransaction, SqlClient.SqlTransaction)
            End If
            cmd.CommandType = System.Data.CommandType.StoredProcedure
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Exceptions from the procedure are reported through ShowErr and returned as an
            ' error result instead of being rethrown.
            mSysArgs.ShowErr(Me, ex)
            Return New MethodResult("Error calculating pallet indicators", ex)
        Finally
            ' Only the connection opened above is closed; a transaction's connection is left open
            ' for its owner.
            If DbTransaction Is Nothing Then
                conn.Close()
            End If
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function
#End Region

#Region "ValidateRecordUsingDatabase"
    ''' <summary>
    ''' Appends database-backed errors to the list from ValidateRecord: a duplicate indicator type
    ''' on the same pallet, then a stale timestamp. SaveRecord calls this even when ValidateRecord
    ''' already found errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Rejects the save when another link of this pallet, with a different ID, uses an
        ' indicator of the same PalletIndicatorTypeId. Example: the pallet has link 5 with an
        ' indicator of type 2; a new link (ID 0) with another type-2 indicator fails, while
        ' re-saving link 5 itself is excluded by the ID test. Reading ptpi.PalletIndicator may
        ' open an indicator record for each link compared.
        If Pallet.PalletToPalletIndicators.Count > 0 AndAlso Pallet.PalletToPalletIndicators.Where(Function(ptpi) ptpi.PalletIndicator.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId And CInt(ptpi.ID) <> CInt(ID)).Count > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this pallet indicator type already exists for the pallet.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Compares the loaded timestamp with the stored row for OldId and reports the concurrency
        ' message when they no longer match.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Reads the vw_PalletIndicators view for several pallets with a Nothing transaction, so the
    ''' query runs outside this instance's mDbTransaction.
    ''' </summary>
    Public Function GetPalletIndicatorsForPallet(palIds As List(Of Integer)) As DataTable
        Dim filterargs As New vw_PalletIndicators.FilterArguments
        filterargs.PalletIds = palIds
        Return New vw_PalletIndicators(mSysArgs, Nothing).ListAsDataTable(filterargs)
    End Function

    ''' <summary>
    ''' Single-pallet form of the same view query, also run without a transaction.
    ''' </summary>
    Public Function GetPalletIndicatorsForPallet(palId As Integer) As DataTable
        Dim filterargs As New vw_PalletIndicators.FilterArguments
        filterargs.PalletId("=") = palId
        Return New vw_PalletIndicators(mSysArgs, Nothing).ListAsDataTable(filterargs)
    End Function

    ''' <summary>
    ''' Returns the indicator columns of one pallet from vw_PalletIndicators, sorted by indicator
    ''' type code, running on this instance's transaction.
    ''' </summary>
    Public Function GetPalletIndicatorsForMobilePalletEnquiry(palId As Integer) As DataTable
        Dim whereSQL As String
        Dim orderBySQL As String = String.Empty
        Dim fromSQL As String = String.Empty
        Dim dtb As DataTable
        Dim selectSql As String = "SELECT " &
" dbo.vw_PalletIndicators.PalletId" &
", dbo.vw_PalletIndicators.PalletIndicatorId" &
", dbo.vw_PalletIndicators.PalletIndicatorCode" &
", dbo.vw_PalletIndicators.PalletIndicatorDescription" &
", dbo.vw_PalletIndicators.PalletIndicatorTypeId" &
", dbo.vw_PalletIndicators.PalletIndicatorTypeCode" &
", dbo.vw_PalletIndicators.PalletIndicatorTypeDescription" &
" FROM dbo.vw_PalletIndicators"
        Dim filterArgs As New vw_PalletIndicators.FilterArguments
        filterArgs.PalletId("=") = palId
        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        orderBySQL = " ORDER BY dbo.vw_PalletIndicators.PalletIndicatorTypeCode"

        Try
            Using myCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSql, whereSQL, orderBySQL, fromSQL)
                dtb = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
            End Using
            Return dtb
        Catch ex As Exception
            ' The failure is rethrown as a plain Exception carrying only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks for one exact pallet and indicator pair, the same test SaveCheckedListData makes
    ''' before inserting a link.
    ''' </summary>
    Public Function RecordExistsForPalletIdPalletIndicatorId(palletId As Integer, palletIndicatorId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PalletId = palletId
            .PalletIndicatorId = palletIndicatorId
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

End Class
