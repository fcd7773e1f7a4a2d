' Maps one row of the BinFillingMode SQL table onto a business object whose field values all live
' in a single DataRow, mDataRow, laid out by mDataTableInit. Saves, deletes, lists and generic
' operations first check the client type in the shared system arguments: WCF and Web clients pass
' the object to DalvaVanProvider, while other clients build SQL here and run it through base class
' helpers, inside mDbTransaction when one was given. Queries are described by the nested
' FilterArguments class, whose values the base helpers turn into WHERE text, and every column name
' comes from the nested FieldNames constants. Optimistic concurrency rests on the ConcurTimeStamp
' column, which is read back after each direct insert or update and must match before the next
' update.
#Region " Imports "

Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region


''' <summary>
''' A business record for one way of filling bins: a unique code and a description, soft-deleted
''' through DeletedDate. WCF and Web clients route saves, deletes and lists through
''' DalvaVanProvider, and other client types run SQL directly.
''' </summary>
<DataContract()> _
Public Class BinFillingMode

    Inherits BaseBusinessClass

#Region " Fields "

    ''' <summary>
    ''' The display field should be the unique description of the object which users can see in an Account Options (e.g. Drop Down List).
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "BinFillingModeDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon. DeleteRecord builds its missing-id message from
    ''' ClassNameAsWords, so this text is what users read in that message.
    ''' </summary>
    Public Const ClassNameToText As String = "Bin Filling Mode"

    ''' <summary>
    ''' Used as the table qualifier for every filter set through FilterArguments and for the
    ''' RadPropertyKey attributes, so it has to name the same table as the FROM clauses written out
    ''' in the SQL strings below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[BinFillingMode]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase as a plain sentence whenever IsTimeStampCurrent returns
    ''' False, keyed to the ConcurTimeStamp field.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The code and description columns are aliased to captions with spaces, so a table from
    ''' ListAsDataTable shows headers such as "Bin Filling Mode Code" while the key column keeps its
    ''' real name BinFillingModeId. There is no WHERE here; the filter text is composed between this
    ''' string and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT BinFillingModeId, BinFillingModeCode As [Bin Filling Mode Code], BinFillingModeDescription As [Bin Filling Mode Description] FROM [dbo].[BinFillingMode]"

    ''' <summary>
    ''' The leading space matters because this text is joined after the WHERE text when the command
    ''' is composed in ListAsDataTable.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BinFillingModeDescription"

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Returns a fresh filter whose constructor has already added the default DeletedDate
    ''' parameter, so base class queries that start from it carry that parameter too.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New BinFillingMode.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member used in a filter expression into its column by matching the member's
    ''' name text: "ID" maps to BinFillingModeId and the other five names map to the column of the
    ''' same name. Any other name throws NotSupportedException quoting the name, so a new column
    ''' must also get a Case here before it can be used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                fieldName = FieldNames.BinFillingModeId
            Case "BinFillingModeCode"
                fieldName = FieldNames.BinFillingModeCode
            Case "BinFillingModeDescription"
                fieldName = FieldNames.BinFillingModeDescription
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

#End Region

#Region " Constructors "

#Region " New "

    ''' <summary>
    ''' Creates a new instance of BinFillingMode.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates a new instance of BinFillingMode created by the given System Arguments.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Creates a new instance of BinFillingMode created by the given Transaction.
    ''' </summary>
    ''' <param name="transaction"></param>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Creates a new instance of BinFillingMode created by the given System Arguments and Transaction.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Initialisation to be done on New.  Initialise any object level
    ''' variables like ClassNameAsWords and UsesDeletedDate here.
    ''' </summary>
    ''' <param name="sysArgs">System Arguments.</param>
    ''' <param name="transaction">Optional Database Transaction.</param>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base set-up runs first, then the two class-level settings are applied.
        ' UsesDeletedDate = True tells the base class that this table keeps a DeletedDate column,
        ' which AddNew, the DeletedDate property and ReActivateRecord all rely on.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Return "SELECT" string to open a record.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same six columns in the same order as mDataTableInit and FieldNames.ToArray,
        ' with no WHERE; the criteria come from the FilterArguments handed to the open methods.
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#End Region

#Region " Properties "

#Region " Class Related "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Unique Description and Find "

    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, which holds just the code, so a record with code "BULK"
        ' displays as "BULK" and an empty code displays as an empty string.
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built with a StringBuilder, but only BinFillingModeCode is ever appended, so the result is
    ''' exactly the code value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(BinFillingModeCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Finds use the code column, the same column that ValidateRecordUsingDatabase holds to
            ' be unique among the other records.
            Return FieldNames.BinFillingModeCode
        End Get
    End Property

#End Region

#Region " Value Member / Display Member / Table Name "

    ''' <summary>
    ''' Both the primary key and the combo value are BinFillingModeId, the identity column that the
    ''' INSERT batch reads back through SCOPE_IDENTITY into ReturnId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.BinFillingModeId
        End Get
    End Property

    ''' <summary>
    ''' For Combo Value
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.BinFillingModeId
        End Get
    End Property

    ''' <summary>
    ''' For Description
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' DisplayMember points at the description column, whose constant is DISPLAY_FIELDNAME
            ' through FieldNames.BinFillingModeDescription.
            Return FieldNames.BinFillingModeDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " Manual Properties "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Id "

    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, so callers such as OpenRecord and the CInt(ID) in
            ' ValidateRecordUsingDatabase always get a number. A row from mDataTableInit already
            ' defaults to 0, which is how RecordData recognises an unsaved record.
            If IsDBNull(mDataRow(FieldNames.BinFillingModeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.BinFillingModeId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so reading ID straight back after
            ' either gives 0.
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow(FieldNames.BinFillingModeId) = DBNull.Value
            Else
                mDataRow(FieldNames.BinFillingModeId) = value
            End If
        End Set
    End Property

#End Region

#Region " Properties and Methods For Columns in Data Table: BinFillingMode "

    ''' <summary>
    ''' StringLength and Required are data-annotation rules for bound user interfaces;
    ''' ValidateRecord checks only for an empty value and does not test the 50-character length.
    ''' </summary>
    <ComponentModel.DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.BinFillingModeCode), _
StringLength(50), Required(ErrorMessage:="Code is required")> _
Public Property BinFillingModeCode() As String
        Get
            ' The column default is an empty string, so a record from AddNew reads back "" here
            ' until the code is set, and ValidateRecord reports that as missing.
            Return CType(mDataRow(FieldNames.BinFillingModeCode), String)
        End Get
        Set(ByVal value As String)
            ' The VB Trim function strips spaces at both ends and turns Nothing into an empty
            ' string, so "  BULK " is stored as "BULK" and a code of only spaces becomes "" and
            ' fails ValidateRecord.
            mDataRow(FieldNames.BinFillingModeCode) = Trim(value)
        End Set
    End Property

    <ComponentModel.DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.BinFillingModeDescription), _
StringLength(50), Required(ErrorMessage:="Description is required")> _
Public Property BinFillingModeDescription() As String
        Get
            Return CType(mDataRow(FieldNames.BinFillingModeDescription), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed like the code, so a description of only spaces is stored as "" and
            ' ValidateRecord rejects it.
            mDataRow(FieldNames.BinFillingModeDescription) = Trim(value)
        End Set
    End Property

    <ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Get
            ' Cast directly without a DBNull test; the column default from mDataTableInit and the
            ' value set in AddNew keep a new row from holding DBNull here.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(value As Date)
            ' Nothing, the default Date, is normalised to EmptyDateValue so both mean not deleted.
            ' RecordIsDeleted is derived from the same comparison before the value is stored,
            ' keeping the flag and the column in step: any other date marks the record deleted,
            ' and ReActivateRecord clears it by assigning EmptyDateValue.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' mDataTableInit gives this column no default, so a row not filled by AddNew or a
            ' database read may hold DBNull; that case returns Nothing, which is Date.MinValue.
            ' The property is read-only and AddNew sets the value from the local clock.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stored bytes are sent in the UPDATE WHERE clause and compared in
            ' IsTimeStampCurrent; Nothing comes back when the row holds DBNull, as it does for a
            ' record that has never been saved.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#End Region

#Region " Public Methods "

#Region " Load, Save, Delete etc. "

    Public Overrides Sub AddNew()
        ' Marks the object as new and sets OldId to 0, so SaveRecord builds an INSERT rather than
        ' an UPDATE. mDataRow is replaced with a fresh row, whose mDataTableInit defaults give id
        ' 0 and empty strings, and then the created time and the not-deleted date are filled in.
        MyBase.mbIsNew = True

        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' Date.Now is the local machine clock, unlike DeleteRecord, which compares against the
        ' server date.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' The current field values stay, but the id and OldId become 0 and the new flag is set, so
        ' the next SaveRecord inserts a copy. The copy has ID 0, so the duplicate-code check in
        ' ValidateRecordUsingDatabase finds the original record unless the code is changed first.
        MyBase.mbIsNew = True

        OldId = 0
        mDataRow(FieldNames.BinFillingModeId) = 0
    End Sub

#Region " RecordExists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value goes through CInt, so a value that
        ' cannot convert to Integer throws instead of returning False.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New BinFillingMode.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(DirectCast(filterArgs, IFilterArguments))
        End If
    End Function

#End Region

#Region " InitDataRow "

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway BinFillingMode on the same system arguments and transaction supplies a row
        ' with this class's columns and defaults; the base overload receives it together with the
        ' field list from FieldNames.ToArray.
        Dim dr As DataRow = New BinFillingMode(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

#End Region

#Region " OpenRecord By Id "

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the generic id type to Integer for this table's integer identity key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is also 0, so both Nothing and 0 return LoadRecordError without touching
        ' the database. A nonzero id becomes an equality filter on the key, and the base open
        ' method does the rest.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.LoadRecordError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New BinFillingMode.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
        End If
    End Function

#End Region

#Region " OpenRecord By Filter Arguments "

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " OpenRecordBy Unique Indexes "

    ''' <summary>
    ''' Opens by an exact match on the code. The argument is not trimmed here while stored codes
    ''' are, so " BULK" does not match a stored "BULK".
    ''' </summary>
    Public Function OpenRecordByBinFillingModeCode( _
     ByVal binFillingModeCode As String _
      ) As IMethodResult
        Dim filterArgs As New BinFillingMode.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .BinFillingModeCode("=") = binFillingModeCode
        End With
        Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same exact code filter as OpenRecordByBinFillingModeCode, but only asks whether a matching
    ''' row exists and leaves this instance's data as it is.
    ''' </summary>
    Public Function RecordExistsForBinFillingModeCode( _
     ByVal binFillingModeCode As String _
      ) As Boolean
        Dim filterArgs As New BinFillingMode.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .BinFillingModeCode("=") = binFillingModeCode
        End With
        Return RecordExists(DirectCast(filterArgs, IFilterArguments))
    End Function

#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before any work is done, so both the provider path and
        ' the direct path broadcast Added for a new record and Updated for an existing one.
        Dim newMethodResult As IMethodResult = New MethodResult
        Dim rAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.Added
        Else
            rAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' WCF and Web clients hand the whole save to DalvaVanProvider. The local validation,
        ' change check and audit below run only for other client types. Any failure from the
        ' provider is reported as RecordOutOfSync, with its text in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Dim providerMethodResult As New MethodResult
                With providerMethodResult
                    ' Events are broadcast only after the provider reports success; a failed
                    ' provider save returns with nothing broadcast.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(rAction, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.RecordOutOfSync
                    End If
                End With
                Return providerMethodResult
            Case Else
                ' Reset at the start of every direct save and set True only when the statement
                ' reports no affected rows, so callers can tell a stale record from a validation
                ' or exception failure.
                ReOpenRequired = False

                'Check there is not an existing undeleted record which conflicts with the indexes.
                Dim errors As List(Of IValidateRecordResult)
                ' Field checks and database checks accumulate into one list, and any entry stops
                ' the save before SQL runs. For example, an empty code yields "Code must be
                ' specified." and the database check still runs its count query on that empty code
                ' before returning.
                errors = ValidateRecord()

                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' A record with no pending changes returns Success without a command, an audit
                ' entry, a broadcast or any change to OldId and mbIsNew.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and attaches
                    ' every parameter, including the output ones read below; the Using block
                    ' disposes the command once the outputs have been read.
                    Using dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' For an UPDATE, the WHERE clause needs both the loaded id and the loaded
                    ' timestamp, so zero rows means the row changed or vanished since it was read.
                    ' The save then returns SaveRecordError and leaves ReOpenRequired True so the
                    ' caller can reload.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.SaveRecordError)
                    End If

                    ' The identity is read from the ReturnId output parameter, which the INSERT
                    ' batch fills from SCOPE_IDENTITY in the same statement batch.
                    If mbIsNew Then
                        'Get the returned Identity value.
                        mDataRow(FieldNames.BinFillingModeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    ' Storing the timestamp the database just produced is what lets the next
                    ' UPDATE's WHERE clause match; without it a second save from the same object
                    ' would find no row and take the zero-rows path.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        'Update the TimeStamp.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
                    End If
                    End Using

                    ' The audit is written while the row still holds its pending changes, before
                    ' AcceptChanges makes the current values the new originals.
                    SaveRecordAudit(rAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(rAction, ID)
                    End If

                    ' OldId follows ID so the next UPDATE's WhereId targets this row; after an
                    ' insert that is the identity just read back.
                    OldId = ID
                    mbIsNew = False
                    newMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception from the command, the audit or the broadcast lands here with
                    ' the caught exception attached; OldId and mbIsNew are not updated on this
                    ' path.
                    newMethodResult = New MethodResult("Error Saving Bin Filling Mode", ex)
                End Try
                Return newMethodResult
        End Select
    End Function

#Region " SaveCheckedListData "

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
     ByVal parentObjectTypeName As String, _
     ByVal parentId As Object, _
     ByVal checkedValues() As Object, _
     ByVal unCheckedValues() As Object, _
     ByVal optionalArgument As Object _
      ) As IMethodResult

        ' WCF and Web clients send the whole checked and unchecked lists to the provider in one
        ' call. Other clients run the loops below, returning the first failed add or delete result
        ' as it stands, so earlier adds and deletes in the same call are not undone here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult As New MethodResult
                With methodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.RecordOutOfSync
                    End If
                End With
                Return methodResult
            Case Else
                ' parentId must convert to Integer; anything that cannot throws before either loop
                ' runs.
                Dim value As Integer = CType(parentId, Integer)

                Dim filterArgs As New BinFillingMode.FilterArguments
                With filterArgs

                    '-- ADD NEW RECORDS --
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CType(checkedValues(index), Integer)
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) Then
                            'Nothing to do.
                        Else
                            AddNew()
                            Dim saveRecordMethodResult As IMethodResult
                            saveRecordMethodResult = SaveRecord(False)
                            If saveRecordMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveRecordMethodResult
                            End If
                        End If

                    Next

                    '-- DELETE RECORDS NOT CHECKED --
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked id must convert to Integer. An id with no matching row is
                        ' passed over, and a matching one is removed through the base
                        ' delete-by-filter method.
                        Dim childId As Integer = CType(unCheckedValues(index), Integer)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and is not reset afterwards,
                            ' so it stays True for later calls on the same object, including
                            ' DeleteRecord.
                            EnforceDelete = True
                            Dim deleteRecordsMethodResult As IMethodResult
                            deleteRecordsMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteRecordsMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteRecordsMethodResult
                            End If
                        Else
                            'Nothing to do.
                        End If
                    Next
                End With

                '--Return Success
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#End Region

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " SaveRecordDbCommandCreate "

    ''' <summary>
    ''' Create, add parameters.
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The command type follows mbIsNew, while the parameter method uses bIsInsert to decide
        ' whether the timestamp is sent; SaveRecord passes mbIsNew for both, keeping them in
        ' agreement.
        Dim cmd As DbCommand
        If mbIsNew Then
            'Insert Command
            cmd = CreateInsertDbCommand(myDb)
        Else
            'Update Command
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd
    End Function

#Region " Insert Command "

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        ' Only the code, description and deleted date are sent; the id, the created time and the
        ' timestamp are not part of the insert. The trailing SELECT in the same batch returns the
        ' new identity and that row's timestamp through the output parameters @ReturnId and
        ' @ConcurTimeStamp.
        sb.Append("INSERT INTO [dbo].[BinFillingMode](")
        sb.Append(FieldNames.BinFillingModeCode)
        sb.Append(", " & FieldNames.BinFillingModeDescription)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @BinFillingModeCode")
        sb.Append(", @BinFillingModeDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BinFillingMode] WHERE BinFillingModeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

#End Region

#Region " Update Command "

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[BinFillingMode] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the
        ' id and the timestamp to match, and the trailing SELECT writes the fresh timestamp back
        ' into the same InputOutput parameter that carried the old one in.
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE BinFillingModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BinFillingMode] WHERE BinFillingModeId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' The row is matched by OldId, the id the record was loaded or last saved with, rather
        ' than by the current ID value. For a record loaded with id 7, WhereId is 7.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand
    End Function

#End Region

#Region " SaveRecordDbCommandCreateAndAddParameters "

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names are the FieldNames constants, which line up with
        ' @BinFillingModeCode, @BinFillingModeDescription and @DeletedDate in both SQL strings.
        myDb.AddInParameter(myDbCommand, FieldNames.BinFillingModeCode, DbType.String, BinFillingModeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.BinFillingModeDescription, DbType.String, BinFillingModeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim newParam As SqlClient.SqlParameter

        ' The timestamp parameter is added through the SqlClient collection with its @ name
        ' written out, which requires the command to be a SqlCommand; any other command type
        ' throws InvalidCastException on this cast.
        newParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            ' An insert only receives the new timestamp. An update sends the loaded timestamp for
            ' its WHERE clause and receives the new one back in the same parameter.
            newParam.Direction = ParameterDirection.Output
        Else
            newParam.Direction = ParameterDirection.InputOutput
            newParam.Value = ConcurTimeStamp
        End If

        ' Present for both commands: the insert batch fills it from SCOPE_IDENTITY and the update
        ' batch copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

    ''' <summary>
    ''' Only emptiness is tested here; because the setters trim, a code or description of only
    ''' spaces is caught as empty. Each missing field adds one result keyed to its column, so both
    ''' missing gives two entries.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

#Region " Mandatory Fields "

        If String.IsNullOrEmpty(Me.BinFillingModeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.BinFillingModeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.BinFillingModeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.BinFillingModeDescription, "Description must be specified."))
        End If

#End Region

        Return errors
    End Function

    ''' <summary>
    ''' Counts other records with the same code, excluding this record by its current ID. When
    ''' editing id 7 with code "A" while id 9 also has "A", the count is 1 and the error is added; a
    ''' new record has ID 0, so any existing row with that code conflicts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Unique field BinFillingModeCode should be unique within this table.
        Dim filterArgs As New BinFillingMode.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .BinFillingModeCode("=") = BinFillingModeCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(DirectCast(filterArgs, IFilterArguments)) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.BinFillingModeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'Only Test for Concurrency when all other validation has successfully passed.
        If Me.IsTimeStampCurrent = False Then
            'Don't display the exact Time Stamp Values as they will only confuse the user.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId together with the timestamp held in the row and lets the base
    ''' overload decide from it; FieldNames.ConcurTimeStamp is a non-empty constant, so the filter
    ''' branch is the one taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New BinFillingMode.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(DirectCast(filterArgs, IFilterArguments))
        End If
    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' The value must be a nonzero Integer Id. For WCF and Web clients the provider does the
    ''' work; otherwise the record is opened, checked, its children handled, and then the delete
    ''' command run.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objmethodresult As IMethodResult

        ' Object.Equals against Integer 0 matches a boxed Integer zero, which is refused before
        ' any provider call or query.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.LoadRecordError, "Unable to delete " & ClassNameAsWords & " record where BinFillingModeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                objmethodresult = New MethodResult
                With objmethodresult
                    ' The provider receives ignoreWarnings and this instance's EnforceDelete and
                    ' performs the whole delete; the broadcast happens only after it reports
                    ' success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.RecordOutOfSync
                    End If
                End With
                Return objmethodresult
            Case Else

                Try
                    'Check whether OK to delete.
                    objmethodresult = OpenRecord(value)

                    ' A record that opens successfully and whose DeletedDate is before the
                    ' server's current date returns Success with nothing deleted, unless
                    ' EnforceDelete is set.
                    If objmethodresult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If objmethodresult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return objmethodresult
                    End If

                    ' DeleteRecordOK is called with ignoreWarnings True whatever this method
                    ' received, so only an error message from it can stop the delete here.
                    objmethodresult = DeleteRecordOK(value, True)
                    If objmethodresult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return objmethodresult
                    End If

                    ' Children are handled before the parent row, and any failure from them
                    ' returns before the parent's delete command is built.
                    objmethodresult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If objmethodresult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return objmethodresult
                    End If

                    Dim filterArgs As New BinFillingMode.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The delete command comes from the base CreateDeleteDbCommand with an id-only
                    ' filter, and its affected-row count is not examined, so a row already gone
                    ' still reaches the audit and Success below.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(DirectCast(filterArgs, IFilterArguments))
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    'OK to delete.
                    RecordIsDeleted = True

                    ' The audit entry and the broadcast both happen after the delete statement has
                    ' run without an exception.
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only a SqlException with error number 547 gets the foreign-key message from
                    ' CoreApplication. Every other failure is reported with its own message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Bin Filling Mode' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' This procedure only checks whether deleting the record is "OK".  All tests must fail to return a failed result.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as LoadRecordError. On the provider path the provider fills
        ' ErrorMessage and WarningMessage and its answer decides the result.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.LoadRecordError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                With methodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.LoadRecordError
                    End If
                End With
                Return methodResult
            Case Else
                Dim tableName As String = ClassNameAsWords

                ' On the direct path nothing here adds a message, and VB Len of Nothing is 0, so
                ' the error and warning tests pass and the result ends as Success whether or not
                ' warnings are ignored.
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If
                methodResult.Result = IMethodResult.MethodResultStatus.Success
                Return methodResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a fresh BinFillingMode built from mSysArgs alone, so that
        ' instance carries no transaction of its own.
        Return DeleteRecordsByIds(DirectCast(New BinFillingMode(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only what the FilterArguments constructor adds, namely the default
        ' DeletedDate parameter, and events are not broadcast.
        Dim filterArgs As New BinFillingMode.FilterArguments
        Return DeleteRecordsByFilterArguments(DirectCast(filterArgs, IFilterArguments), False, False)
    End Function


    ''' <summary>
    ''' Delete any children before deleting the parent record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' This procedure should contain a delete action for each child table.
    ''' </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Return the method result object.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Bin Filling Mode", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As BinFillingMode.FilterArguments
        Dim filterArgs As New BinFillingMode.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        ' A separate instance opens and saves the record, so this object's own row is not changed.
        ' A failed open or a failed save throws ApplicationException with the result's error
        ' message instead of returning a result.
        Dim record As New BinFillingMode(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult
        methodResult = record.OpenRecord(value)
        If methodResult.Result <> MethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ' Captured before the date is cleared, one minute earlier than the stored deletion time: a
        ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through the normal direct-path checks, including the duplicate-code test,
        ' so a record whose code now matches another record cannot be reactivated and the throw
        ' above follows.
        methodResult = record.SaveRecord()
        If methodResult.Result <> MethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        'Re-activate any children.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


    End Sub

#End Region

#End Region

#Region " Fetch Methods "

#Region " Fetch BinFillingModes "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the default DeletedDate parameter from its constructor
    ''' applies.
    ''' </summary>
    Public Overloads Function BinFillingModes() As IQueryable(Of BinFillingMode)
        Return BinFillingModes(DirectCast(New BinFillingMode.FilterArguments, IFilterArguments))
    End Function

    ''' <summary>
    ''' Always runs SQL directly, with no client-type switch. Each row becomes its own
    ''' BinFillingMode sharing this object's system arguments and transaction, and the IQueryable
    ''' wraps an in-memory array, so further LINQ operators run in memory rather than in SQL.
    ''' </summary>
    Private Overloads Function BinFillingModes(ByVal filterArgs As IFilterArguments) As IQueryable(Of BinFillingMode)
        Dim lst As New List(Of BinFillingMode)
        Dim dt As DataTable
        Dim fetchSql As String = _
         "SELECT  BinFillingModeId, BinFillingModeCode, BinFillingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
         "FROM [dbo].[BinFillingMode]"
        Dim sortSQL As String = ""
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSql, sortSQL)

            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim record As New BinFillingMode(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            lst.Add(record)
        Next
        ' ToArray copies the list before AsQueryable, so adding to lst afterwards would not change
        ' what the caller sees.
        Return lst.ToArray.AsQueryable
    End Function

#End Region

#Region " ListAsDataTable "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the default DeletedDate parameter from its constructor
    ''' applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(DirectCast(New BinFillingMode.FilterArguments, IFilterArguments))
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' WCF and Web clients get the table from the provider, with the same filter object
                ' passed through.
                dt = mSysArgs.DalvaVanProvider.ListAsDataTable(DirectCast(Me, IDataObject), filterArgs)
            Case Else
                Dim fetchSql, sortSQL, deletedCheck, whereSql As String
                ' Only an empty OptionalStringArgument is supported on the direct path; any other
                ' value throws SystemException before a command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        fetchSql = LIST_SQL
                        sortSQL = LIST_SQL_ORDER_BY
                        deletedCheck = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                'Fetch and populate the DataTable.
                whereSql = Data.CreateWhereFromArrayList(filterArgs)
                ' The command is composed from the select text, the WHERE text made from the
                ' filter, the ORDER BY on the description and an empty deleted check.
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSql, whereSql, sortSQL, deletedCheck)

                    dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
        Return dt
    End Function

#End Region

#Region " FetchListForComboControl "

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Starts from a new FilterArguments, so the default DeletedDate parameter from its
        ' constructor applies.
        Return FetchListForComboControl(DirectCast(New BinFillingMode.FilterArguments, IFilterArguments))
    End Function

    ''' <param name="filterArgs">Optional Argument: If set, sort the list by Description</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim fetchSql As String
        Dim whereSql As String
        Dim sortSQL As String
        Dim deletedCheck As String

        Dim optionalArgument As String = filterArgs.OptionalStringArgument
        Select Case optionalArgument
            Case ""
                deletedCheck = ""
                sortSQL = ""

                ' Returns only two columns, aliased ID and Code, with the final sort on the code
                ' ascending; the description is not selected.
                fetchSql = "SELECT  [dbo].[BinFillingMode].BinFillingModeId As [ID], [dbo].[BinFillingMode].BinFillingModeCode AS [Code] FROM [dbo].[BinFillingMode]"

                sortSQL = " ORDER BY [dbo].[BinFillingMode].BinFillingModeCode ASC"

            Case Else
                ' Any OptionalStringArgument other than an empty string throws SystemException
                ' here, before the WHERE text is built.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload composes and runs the query from these pieces; this method has no
        ' client-type switch of its own.
        Return FetchListForComboControl(filterArgs, fetchSql, whereSql, sortSQL, deletedCheck)
    End Function

    ''' <summary>
    ''' There are no conditions which would cause a 'false' result.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Only the code column takes part. GetMappedFieldNames translates the column list before
        ' the base helper compares the given row against the other rows of the table.
        Dim uniqueFieldNames() As String = New String() {FieldNames.BinFillingModeCode}

        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

#End Region

#Region " List "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Passes an empty ORDER BY, so this overload leaves ordering to the base FetchList.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, which carries the default DeletedDate
        ' parameter from its constructor.
        If filterArgs Is Nothing Then
            filterArgs = New BinFillingMode.FilterArguments()
        End If

        Dim selectSql As String
        Dim whereSql As String
        Dim deletedCheck As String

        Dim optionalArgument As String = filterArgs.OptionalStringArgument
        Select Case optionalArgument
            Case ""
                ' Aliases every column except the created time to a spaced caption such as
                ' "Deleted Date", and the trailing space leaves room for the WHERE text the base
                ' method appends.
                selectSql = "SELECT [dbo].[BinFillingMode].BinFillingModeId AS [ID], [dbo].[BinFillingMode].BinFillingModeCode AS [Code], [dbo].[BinFillingMode].BinFillingModeDescription AS [Description], [dbo].[BinFillingMode].DeletedDate AS [Deleted Date], [dbo].[BinFillingMode].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[BinFillingMode] "
                deletedCheck = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Convert to where clause.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, deletedCheck)
    End Function

#End Region

#Region " ListAsDataSet "

    ''' <summary>
    ''' WCF and Web clients forward any fetch name to the provider. On the direct path no fetch name
    ''' is handled, so every call throws SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, _
     ByVal filterArgs As IFilterArguments _
      ) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(DirectCast(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' WCF and Web clients forward the method name and string data to the provider. On the direct
    ''' path every method name is refused: errmsg names it and the type, and False is returned
    ''' without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
     ByVal szData As String, _
     ByRef errmsg As String _
      ) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: provider forwarding for WCF and Web clients, and
    ''' on the direct path errMsg names the fetch and the type and the result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
     ByVal dsData As DataSet, _
     ByRef errMsg As String _
      ) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#Region " ListAsBinFillingModes "

    Public Overloads Function ListAsBinFillingModes() As List(Of BinFillingMode)
        ' Passes Nothing as the filter, whereas BinFillingModes() passes a new FilterArguments, so
        ' this call does not bring in the constructor's DeletedDate parameter.
        Return ListAsBinFillingModes(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-instance mapping as the private BinFillingModes overload, but the
    ''' caller gets the List itself rather than an IQueryable over a copied array.
    ''' </summary>
    Private Overloads Function ListAsBinFillingModes(ByVal filterArgs As IFilterArguments) As List(Of BinFillingMode)
        Dim lst As New List(Of BinFillingMode)
        Dim dt As DataTable
        Dim fetchSql As String = _
         "SELECT  BinFillingModeId, BinFillingModeCode, BinFillingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
         "FROM [dbo].[BinFillingMode]"
        Dim sortSQL As String = ""
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSql, sortSQL)

            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim record As New BinFillingMode(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            lst.Add(record)
        Next

        Return lst
    End Function

#End Region

#Region " FetchByBinFillingModeDeletedDate "

    ''' <summary>
    ''' Each ByDeletedDate helper sets a greater-or-equal DeletedDate filter on top of the
    ''' constructor defaults and reuses an existing fetch; with value 1 March this asks for records
    ''' deleted on or after 1 March.
    ''' </summary>
    Public Function BinFillingModesByDeletedDate(value As Date) As IQueryable(Of BinFillingMode)
        Dim filterArgs As New BinFillingMode.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return BinFillingModes(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so WCF and Web clients are answered by the provider with this
    ''' filter, unlike the fetch helpers beside it.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New BinFillingMode.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same DeletedDate filter as its neighbours, returned as a List of separate BinFillingMode
    ''' instances built from the direct SQL query.
    ''' </summary>
    Public Function ListAsBinFillingModesByDeletedDate(ByVal value As Date) As List(Of BinFillingMode)
        Dim filterArgs As New BinFillingMode.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsBinFillingModes(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' The same DeletedDate filter feeds the combo query, so the result has only the ID and Code
    ''' columns.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New BinFillingMode.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' The count comes from the base RecordCount with the same DeletedDate filter as the other
    ''' helpers in this group.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New BinFillingMode.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(DirectCast(filterArgs, IFilterArguments))
    End Function

#End Region


#End Region

#End Region

#End Region

#Region " Data Table functions "

    ''' <summary>
    ''' The getter turns the row into a dictionary through the Data helper. The setter creates a row
    ''' through NewData when none exists, copies the dictionary in, then derives the tracking state:
    ''' a BinFillingModeId of 12 gives OldId 12 and mbIsNew False, while 0 marks the record new so
    ''' the next save inserts.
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

            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.BinFillingModeId)) = 0
            ' Derived from the copied DeletedDate with the same rule as the DeletedDate setter,
            ' since the dictionary copy bypasses that setter.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property


    ''' <summary>
    ''' Column order matches FieldNames.ToArray. The defaults carry meaning: id 0 marks an unsaved
    ''' record, empty strings fail ValidateRecord, EmptyDateValue means not deleted, the created
    ''' time stays DBNull until AddNew sets it, and the timestamp starts as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.BinFillingModeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BinFillingModeCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BinFillingModeDescription, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region " Common Enums "

    Public Enum BinFillingModeIndex
        Undefined = 0
        Add = 3
        AddDifference = 4
        Both = 5
    End Enum

#End Region

#Region " Common SQLs "

    ''' <summary>
    ''' Each typed property wraps the base SetFilter or GetFilterValue with this table and one
    ''' column; the operator argument, such as "=", "&lt;&gt;" or "&gt;=", is passed straight to
    ''' SetFilter.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter; RecordExists,
            ' OpenRecord and the delete code call ClearFilterParameters before adding their own
            ' criteria.
            MyBase.AddDefaultDeletedDateParameter(BinFillingMode.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Being the Default property, filterArgs("=") = 5 also sets an id filter. The getter
        ''' ignores the operator and passes 0 as the fallback value to GetFilterValue.
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(BinFillingMode.TABLE_NAME, FieldNames.BinFillingModeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, FieldNames.BinFillingModeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The operator defaults to "=", so assigning .BinFillingModeCode = "BULK" without an
        ''' operator sets an equality filter.
        ''' </summary>
        Public Property BinFillingModeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(BinFillingMode.TABLE_NAME, FieldNames.BinFillingModeCode, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, FieldNames.BinFillingModeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BinFillingModeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' DISPLAY_FIELDNAME is the same string as FieldNames.BinFillingModeDescription, so
                ' both names address one column.
                Return MyBase.GetFilterValue(Of String)(BinFillingMode.TABLE_NAME, BinFillingMode.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, BinFillingMode.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(BinFillingMode.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The base SetDateRange records both bounds for the DeletedDate column in one call.
            MyBase.SetDateRange(BinFillingMode.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(BinFillingMode.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The base SetDateRange records both bounds for the CreatedDateTime column in one
            ' call.
            MyBase.SetDateRange(BinFillingMode.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(BinFillingMode.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Set as DbType.Binary; IsTimeStampCurrent uses it with an equality operator to
                ' compare the stored timestamp bytes.
                MyBase.SetFilter(BinFillingMode.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and BinFillingModeId hold the same column name.
        ''' </summary>
        Public Const Id As String = "BinFillingModeId"
        Public Const BinFillingModeId As String = "BinFillingModeId"
        Public Const BinFillingModeCode As String = "BinFillingModeCode"
        ''' <summary>
        ''' Defined through DISPLAY_FIELDNAME, so changing that constant renames the description
        ''' column for every SQL string, parameter and filter that uses this constant.
        ''' </summary>
        Public Const BinFillingModeDescription As String = BinFillingMode.DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = _
         "SELECT  BinFillingModeId, BinFillingModeCode, BinFillingModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
         "FROM [dbo].[BinFillingMode]"

        ''' <summary>
        ''' Lists the six columns in mDataTableInit order; GetFieldNames and InitDataRow both use
        ''' it, so a new column has to be added here as well as in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
           BinFillingModeId, _
           BinFillingModeCode, _
           BinFillingModeDescription, _
           DeletedDate, _
           CreatedDateTime, _
           ConcurTimeStamp _
         }
        End Function

    End Class

#End Region


End Class
