' Maps one row of the [dbo].[SohEdiExportFormat] table onto a business object whose values live in
' a single DataRow, mDataRow, shaped by mDataTableInit, and supplies the lookup, save, delete and
' list queries for that table. Most public operations first branch on mSysArgs.ClientType: Soap
' and RestApi clients hand the whole call to mSysArgs.DalvaVanProvider, while the other client
' types build SQL text and run it through Torvovia.Core.Data inside mDbTransaction. A local save
' runs ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or UPDATE whose output
' parameters write the new id and ConcurTimeStamp back into the row. OldId must hold the id the
' row was opened with, because the UPDATE and the timestamp check key on it rather than on ID. The
' nested FilterArguments class turns typed property assignments into WHERE conditions, and
' FieldNames holds the column names that the queries, the row layout and the filters share.
Option Explicit On

Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

''' <summary>
''' Business object for one SohEdiExportFormat row. Local clients read and write SQL Server
''' directly, Soap and RestApi clients go through DalvaVanProvider, and deletion is tracked through
''' DeletedDate.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class SohEdiExportFormat
    Inherits BaseBusinessClass

#Region "Declarations"
    ''' <summary>
    ''' Serves as the description column name, the DisplayMember, a case label in
    ''' GetPropertysFieldName, the validation key and FieldNames.EdiExportFormatDescription, so
    ''' changing it renames that column everywhere those members read it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "EdiExportFormatDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which is the text DeleteRecord puts into its
    ''' message when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Soh Edi Export Format"

    ''' <summary>
    ''' Passed to the RadPropertyKey attributes and to every SetFilter and GetFilterValue call in
    ''' FilterArguments; the SQL strings further down spell the table name out literally, so
    ''' renaming the table means editing both this constant and those strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SohEdiExportFormat]"


    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returned as the ConcurTimeStamp validation error when IsTimeStampCurrent reports that the
    ''' stored timestamp no longer matches this object's.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by the local path of ListAsDataTable; the aliases with spaces become the column
    ''' headers of the returned DataTable, and the WHERE text is placed between this string and
    ''' LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SohEdiExportFormatId, EdiExportFormatCode As [Edi Export Format Code], EdiExportFormatDescription As [Edi Export Format Description] FROM [dbo].[SohEdiExportFormat]"
    ''' <summary>
    ''' The leading space keeps ORDER BY separate from whatever WHERE text comes before it when the
    ''' command text is assembled.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EdiExportFormatDescription"

#End Region

#Region "Shared methods"

    ''' <summary>
    ''' Gets the filter arguments.
    ''' </summary>
    ''' <value>The list arguments.</value>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        ' Returns the nested FilterArguments, so callers of the base machinery get filters that
        ' already carry the DeletedDate parameter added in its constructor.
        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Gets the name of the property's corresponding field in the database.
    ''' </summary>
    ''' <param name="m">The member info.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Maps a property's name to its database column. ID maps to SohEdiExportFormatId and the
        ' other listed properties map to columns of the same name; any other name throws
        ' NotSupportedException, so a property added to the class must also get a case here before
        ' it can be used this way.
        Select Case m.Name

            Case "ID"
                Return FieldNames.SohEdiExportFormatId
            Case "EdiExportFormatCode"
                Return "EdiExportFormatCode"
            ' DISPLAY_FIELDNAME holds the same text as the EdiExportFormatDescription property
            ' name, so this case matches that property.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ExportFolder"
                Return "ExportFolder"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "UseExternalProductCode"
                Return "UseExternalProductCode"
            Case "SendBinsAsKgs"
                Return "SendBinsAsKgs"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' We are unable to perform generic UI operations against this table.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Gets a unique description for this instance.  Used for 'Being deleted...' messages.
    ''' </summary>
    ''' <value>The unique description.</value>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so the record's text form is its EdiExportFormatCode.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            ' The builder is empty when the length test runs, so the separator step adds nothing
            ' and the result is the code alone; a code of "EDI1" gives "EDI1".
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.EdiExportFormatCode)

            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Gets the 'dafault' field name used in 'Find' boxes etc.
    ''' </summary>
    ''' <value>The name of the find member.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Find boxes search on the code column, while combo lists display the description
            ' through DisplayMember.
            Return "EdiExportFormatCode"
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of the primary key field.
    ''' </summary>
    ''' <value>The name of the primary key field.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Returns the primary key column's name; ValueMember below returns the same column.
            Return FieldNames.SohEdiExportFormatId.ToString
        End Get
    End Property

    ''' <summary>
    ''' Get the 'ValueMember' that should be used for any Combo list.
    ''' </summary>
    ''' <value>The value member.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SohEdiExportFormatId.ToString
        End Get
    End Property

    ''' <summary>
    ''' Get the 'DisplayMember' that should be used for any Combo list.
    ''' </summary>
    ''' <value>The display member.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' Combo lists show the description column named by DISPLAY_FIELDNAME.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads back as 0, which is the value OpenRecord, DeleteRecord and
            ' RecordData test to mean "no record"; rows built by mDataTableInit already default
            ' the id to 0.
            If IsDBNull(mDataRow("SohEdiExportFormatId")) Then Return 0
            Return mDataRow("SohEdiExportFormatId")
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then mDataRow("SohEdiExportFormatId") = DBNull.Value : Exit Property
            mDataRow("SohEdiExportFormatId") = Value
        End Set
    End Property

    ''' <summary>
    ''' EdiExportFormatCode: 
    ''' </summary>
    ''' <remarks>(Field name in database: EdiExportFormatCode)</remarks>
    <System.ComponentModel.DisplayName("Edi Export Format Code")> _
    <RadPropertyKey(TABLE_NAME, "EdiExportFormatCode")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Edi Export Format Code is required")> _
    Public Property EdiExportFormatCode() As String
        Get
            ' Returns the raw column value; new rows hold "" from the column default set in
            ' mDataTableInit.
            Return mDataRow("EdiExportFormatCode")
        End Get
        Set(ByVal Value As String)
            ' Trim strips leading and trailing spaces before storing, so "  EDI1 " is saved as
            ' "EDI1", and Trim of Nothing yields "", which ValidateRecord then reports as a
            ' missing code. The 20-character limit exists only as the StringLength attribute;
            ' neither this setter nor ValidateRecord checks it.
            mDataRow("EdiExportFormatCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' EdiExportFormatDescription: 
    ''' </summary>
    ''' <remarks>(Field name in database: EdiExportFormatDescription)</remarks>
    <System.ComponentModel.DisplayName("Edi Export Format Description")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Edi Export Format Description is required")> _
    Public Property EdiExportFormatDescription() As String
        Get
            ' Reads the column named by DISPLAY_FIELDNAME, which is the same column
            ' FieldNames.EdiExportFormatDescription names.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a value made only of spaces becomes "" and fails the
            ' presence check in ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' ExportFolder: 
    ''' </summary>
    ''' <remarks>(Field name in database: ExportFolder)</remarks>
    <System.ComponentModel.DisplayName("Export Folder")> _
    <RadPropertyKey(TABLE_NAME, "ExportFolder")> _
    <DataType(DataType.MultilineText)> _
    Public Property ExportFolder() As String
        Get
            ' Not required: ValidateRecord does not test this value, so an empty folder can be
            ' saved.
            Return mDataRow("ExportFolder")
        End Get
        Set(ByVal Value As String)
            ' Stored trimmed; "" from Trim of Nothing is also stored.
            mDataRow("ExportFolder") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate: Used to indicate that this record has been deleted.
    ''' </summary>
    ''' <remarks>(Field name in database: DeletedDate)</remarks>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Holds Torvovia.Interfaces.Constants.EmptyDateValue for a record that is not deleted,
            ' both from the column default and from AddNew.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing (the type's default value) is turned into EmptyDateValue, and
            ' RecordIsDeleted is recomputed from the value on every set, so assigning
            ' EmptyDateValue marks the record active again; ReActivateRecord relies on this.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedDateTime: 
    ''' </summary>
    ''' <remarks>(Field name in database: CreatedDateTime)</remarks>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Nothing, the default Date, when the column is DBNull. AddNew fills this
            ' column locally, but the INSERT built by CreateInsertDbCommand does not include it,
            ' so the saved value is not the one set here.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' ConcurTimeStamp: Concurrency control.
    ''' </summary>
    ''' <remarks>(Field name in database: ConcurTimeStamp)</remarks>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing while the column is DBNull, which is the case for a row built by
            ' AddNew until a save reads back the output parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            ' SaveRecord overwrites this from the @ConcurTimeStamp output parameter after each
            ' local save; the UPDATE compares the stored value with the one held here.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' UseExternalProductCode: Used to let us know if the customer requires Soh Skus with the External Product Code attached rather than our own internal code.
    ''' </summary>
    ''' <remarks>(Field name in database: UseExternalProductCode)</remarks>
    <System.ComponentModel.DisplayName("Use External Product Code")> _
     <RadPropertyKey(TABLE_NAME, "UseExternalProductCode")> _
     <UIHint("CheckBox")> _
    Public Property UseExternalProductCode() As Boolean
        Get
            ' Both flag columns default to False in mDataTableInit, so a new record saves False
            ' unless set.
            Return mDataRow("UseExternalProductCode")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseExternalProductCode") = Value
        End Set
    End Property

    ''' <summary>
    ''' SendBinsAsKgs: Used to let us know whether we need to convert bin count to kgs when sending orders.
    ''' </summary>
    ''' <remarks>(Field name in database: SendBinsAsKgs)</remarks>
    <System.ComponentModel.DisplayName("Send Bins As Kgs")> _
     <RadPropertyKey(TABLE_NAME, "SendBinsAsKgs")> _
     <UIHint("CheckBox")> _
    Public Property SendBinsAsKgs() As Boolean
        Get
            Return mDataRow("SendBinsAsKgs")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("SendBinsAsKgs") = Value
        End Set
    End Property

#End Region

#Region "Public CRUD operations"

    ''' <summary>
    ''' Create a new instance of this business class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        ' Marks the object for insertion: mbIsNew makes SaveRecord build an INSERT, and OldId 0
        ' means no earlier database row is being updated.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' Replaces any previous row, so values from an earlier record are discarded and each
        ' column takes the default set in mDataTableInit (0, "", EmptyDateValue or False).
        mDataRow = CreateDataRow()

        ' Set locally for display; the INSERT column list leaves this column out.
        mDataRow("CreatedDateTime") = Date.Now
        ' Keeps the deleted date consistent with RecordIsDeleted being False above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()

        ' Keeps every other column value but zeroes the id and OldId and sets mbIsNew, so the next
        ' SaveRecord inserts a copy. Because the code is kept too, ValidateRecordUsingDatabase
        ' would find the original row (same code, id other than 0) and reject the copy until
        ' EdiExportFormatCode is changed.
        mbIsNew = True
        OldId = 0
        mDataRow("SohEdiExportFormatId") = 0

    End Sub

    ''' <summary>
    ''' Returns True if a record exists that matches the specified filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        ' Passes the filter straight to the base check.
        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Determine if a record exists with the given values.
    ''' </summary>
    ''' <param name="value">The value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull id returns False without querying.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            ' The Id property is typed Integer, so value is converted on assignment; a value that
            ' cannot convert to Integer throws before any query runs.
            .Id = value

            Return RecordExists(filterArgs)

        End With

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' Creates a throwaway instance on the same mSysArgs and transaction only to obtain a blank
        ' row shaped by mDataTableInit, then hands it with the full column list to the base
        ' overload.
        Dim default_sohediexportformat_row As DataRow = New SohEdiExportFormat(mSysArgs, mDbTransaction).mDataTable.NewRow()

        InitDataRow(dataRow, default_sohediexportformat_row, FieldNames.ToArray())

    End Sub

    Public Overloads Function GetIdByCode(value As String) As Integer
        ' Fixes the base lookup's key type to Integer for this table's identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The array order is the one FieldNames.ToArray defines: id first, SendBinsAsKgs last.
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        ' CInt turns Nothing into 0, so a missing id returns ConditionNotSatisfied; a value CInt
        ' cannot convert throws InvalidCastException instead.
        If CInt(value) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConditionNotSatisfied, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            .Id = value

            ' Opens through a FilterArguments instance, so the DeletedDate parameter added in its
            ' constructor is part of the lookup along with the id.
            Return OpenRecordByFilterArguments(filterArgs)

        End With


    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens by code rather than id; ValidateRecordUsingDatabase keeps codes from repeating across
    ''' saved rows.
    ''' </summary>
    Public Function OpenRecordByEdiExportFormatCode(ediExportFormatCode As String) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            .EdiExportFormatCode = ediExportFormatCode

            Return OpenRecordByFilterArguments(filterArgs)

        End With

    End Function


    ''' <summary>
    ''' Asks the same existence question as RecordExists but keyed on the code, using the filter's
    ''' "=" operator.
    ''' </summary>
    Public Function RecordExistsForEdiExportFormatCode(ediExportFormatCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            .EdiExportFormatCode = ediExportFormatCode

            Return RecordExists(filterArgs)

        End With

    End Function

    ''' <summary>
    ''' Saves this instance.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord

    End Function
    ''' <summary>
    ''' Saves this instance.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Starts as a new MethodResult and is only replaced on success or in the Catch block; the
        ' local path returns whatever it holds.
        Dim initialChecks As New MethodResult
        ' Chosen before saving because mbIsNew is cleared once the insert succeeds; the same value
        ' drives both the audit entry and the broadcast.
        Dim eventType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eventType = IObjectEvents.zalbeRexAction.add
        Else
            eventType = IObjectEvents.zalbeRexAction.modify
        End If

        ' Soap and RestApi clients skip local validation entirely; the provider's answer decides
        ' the result.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                Dim methodResult As New MethodResult
                ' The provider writes any failure text into methodResult.ErrorMessage, and a False
                ' return is mapped to the JavaScriptError status.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then

                    If broadCastEvents Then
                        ' Broadcasting happens only after the remote save reports success, and
                        ' only when the caller asks for it.
                        Broadcast(eventType, Me.ID)
                    End If

                    'everything went ok
                    methodResult.Result = IMethodResult.MethodResultStatus.Good

                Else
                    'javascript error
                    methodResult.Result = IMethodResult.MethodResultStatus.JavaScriptError

                End If

                Return methodResult

            Case Else
                ' Reset so that only a concurrency failure further down leaves ReOpenRequired set.
                ReOpenRequired = False

                ' Field checks and database checks add to one list, so the caller receives every
                ' problem at once instead of the first one.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Runs the uniqueness and timestamp queries even for an object that has no
                ' changes, because the HasChanges test comes afterwards.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    'errors were found, so exit with them
                    Return New MethodResult(errors)
                End If

                ' With no changes, Good is returned without writing, auditing or broadcasting.
                If Not HasChanges Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)

                Try

                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew, and passing
                    ' mbIsNew as bIsInsert keeps the parameter directions in step with that
                    ' choice.
                    Dim updateCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE's WHERE matched nothing, either because
                    ' OldId no longer exists or because the stored ConcurTimeStamp differs from
                    ' ours; ReOpenRequired tells the caller to reload before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, updateCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' On insert, @ReturnId carries the SCOPE_IDENTITY value read by the
                        ' batch's trailing SELECT.
                        mDataRow("SohEdiExportFormatId") = CType(mDb.GetParameterValue(updateCommand, "ReturnId"), Integer) 'Return ID
                    End If

                    'New concurrency checking system
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(updateCommand, "ConcurTimeStamp")

                    'Audit trail, use edit action.
                    Me.SaveRecordAudit(eventType)

                    ' Fix for broken save/cancel system
                    mDataRow.AcceptChanges()

                    ' Broadcast happens after the audit entry and AcceptChanges, so listeners see
                    ' a committed row state.
                    If broadCastEvents Then
                        Broadcast(eventType, Me.ID)
                    End If

                    ' Bulk test.  This needs to be inplace for any RECORD that can be affected by MULTIPLE user (bulk)
                    ' operations.  These may not necessarily adjust the OPENRECORD()
                    ' See needs Update of OldIDs
                    OldId = ID()

                    ' Assigning 0 sets mbIsNew to False; together with OldId taken from the new id
                    ' just above, the next save becomes an UPDATE of this same row.
                    mbIsNew = 0

                    ' Only reached when every step in the Try block has completed.
                    initialChecks.Result = IMethodResult.MethodResultStatus.Good

                Catch ex As Exception
                    ' Any exception becomes a failed result; mbIsNew and OldId keep their earlier
                    ' values in that case, so a retry repeats the same kind of command.
                    initialChecks = New MethodResult("Error Saving Soh Edi Export Format", ex)
                End Try

                Return initialChecks

        End Select


    End Function

    ''' <summary>
    ''' Save the list of values checked by the user to data associated with a parent record.
    ''' </summary>
    ''' <param name="datObject">The data object.</param>
    ''' <param name="parentObjectTypeName">Name of the parent object type.</param>
    ''' <param name="parentId">The parent id.</param>
    ''' <param name="checkedValues">The checked values.</param>
    ''' <param name="unCheckedValues">The unchecked values.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, _
                                                  unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                Dim methodResult As New MethodResult
                ' The provider receives every argument unchanged and fills
                ' methodResult.ErrorMessage on failure; a False return maps to JavaScriptError, as
                ' in SaveRecord.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    'everything went ok
                    methodResult.Result = IMethodResult.MethodResultStatus.Good
                Else
                    'javascript error
                    methodResult.Result = IMethodResult.MethodResultStatus.JavaScriptError
                End If

                Return methodResult

            Case Else

                Dim parentKeyValue As Integer = CInt(parentId)

                Dim filterArguments As New FilterArguments

                With filterArguments
                    'any networks that are checked to need adding
                    For lp As Integer = 0 To checkedValues.Length - 1
                        Dim checkedNetworkId As Integer = CInt(checkedValues(lp))
                        .ClearFilterParameters()
                        ' Each checked value clears the filter and asks RecordExists with no id
                        ' condition set; only when that returns False is a blank record created by
                        ' AddNew and saved without broadcasting, and the first failed save is
                        ' returned at once.
                        If Not Me.RecordExists(filterArguments) Then
                            Me.AddNew()
                            'Bulk save
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then Return saveResult
                        End If
                    Next

                    'now remove any networks that are currently unchecked, but they might be only marked as deleted
                    For lp As Integer = 0 To unCheckedValues.Length - 1
                        Dim notCheckedNetworkId As Integer = CInt(unCheckedValues(lp))
                        .ClearFilterParameters()
                        ' Unlike the checked loop, each unchecked value does become an id
                        ' condition on the filter.
                        .Id = notCheckedNetworkId
                        If Me.RecordExists(filterArguments) Then
                            ' EnforceDelete is set on this instance and stays set after the loop,
                            ' so later DeleteRecord calls on the same object skip the
                            ' already-deleted test and pass True to the provider.
                            EnforceDelete = True
                            'Bulk save
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArguments, False, True)
                            ' The first failed delete stops the loop and is returned; records
                            ' already handled stay changed.
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then Return deleteResult
                        End If
                    Next
                End With

                ' Reached after both loops; two empty arrays give Good without any query.
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)

        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim sql As New System.Text.StringBuilder

        ' The id, CreatedDateTime and ConcurTimeStamp columns are absent from the list; the column
        ' names here must stay in the same order as the @ placeholders in VALUES below.
        sql.Append("INSERT INTO [dbo].[SohEdiExportFormat](")
        sql.Append(FieldNames.EdiExportFormatCode.ToString)
        sql.Append(", " & FieldNames.EdiExportFormatDescription.ToString)
        sql.Append(", " & FieldNames.ExportFolder.ToString)
        sql.Append(", " & FieldNames.DeletedDate.ToString)
        sql.Append(", " & FieldNames.UseExternalProductCode.ToString)
        sql.Append(", " & FieldNames.SendBinsAsKgs.ToString)
        sql.Append(") VALUES(")

        sql.Append(" @" & FieldNames.EdiExportFormatCode.ToString)
        sql.Append(", @" & FieldNames.EdiExportFormatDescription.ToString)
        sql.Append(", @" & FieldNames.ExportFolder.ToString)
        sql.Append(", @" & FieldNames.DeletedDate.ToString)
        sql.Append(", @" & FieldNames.UseExternalProductCode.ToString)
        sql.Append(", @" & FieldNames.SendBinsAsKgs.ToString)
        ' The trailing SELECT reads the new identity and its timestamp into the output parameters;
        ' SCOPE_IDENTITY returns the identity generated by this batch's INSERT, not one created by
        ' other code running at the same time.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SohEdiExportFormat] WHERE SohEdiExportFormatId= SCOPE_IDENTITY()")


        ' Only the SQL text is set here; SaveRecordDbCommandCreateAddParameters adds the matching
        ' parameters afterwards.
        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[SohEdiExportFormat] SET ")
        ' The SET list text comes from SaveRecordUpdateSQLGet and must use the same parameter
        ' names that SaveRecordDbCommandCreateAddParameters adds.
        sql.Append(SaveRecordUpdateSQLGet)

        ' Matching on both the original id and the timestamp makes the UPDATE touch zero rows when
        ' another save has changed the row since it was read, which SaveRecord reports as
        ' ConcurrencyError.
        sql.Append(" WHERE " & FieldNames.SohEdiExportFormatId.ToString & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT also runs when the UPDATE matched nothing; SaveRecord returns before reading
        ' the output parameters in that case.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SohEdiExportFormat] WHERE " & FieldNames.SohEdiExportFormatId.ToString & "=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId comes from OldId, not ID, so assigning a different ID to an opened record does
        ' not redirect the UPDATE to another row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)


        ' Parameter names match the @ placeholders in the INSERT and UPDATE text; values are read
        ' through the properties, so they are already trimmed.
        myDb.AddInParameter(myDbCommand, FieldNames.EdiExportFormatCode.ToString, DbType.String, EdiExportFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiExportFormatDescription.ToString, DbType.String, EdiExportFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.ExportFolder.ToString, DbType.String, ExportFolder)
        ' Undeleted records write EmptyDateValue rather than NULL into DeletedDate.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate.ToString, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.UseExternalProductCode.ToString, DbType.Boolean, UseExternalProductCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SendBinsAsKgs.ToString, DbType.Boolean, SendBinsAsKgs)


        ' The command is cast to SqlCommand to add a fixed-size binary parameter directly, so this
        ' works only when mDb produces SqlClient commands; any other command type throws
        ' InvalidCastException here.
        Dim parameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            ' An insert has no previous timestamp, so the parameter only receives the value set by
            ' the database.
            parameter.Direction = ParameterDirection.Output
        Else
            'Bulk operations, always force a concurrency error if record has been
            'amended by another user
            parameter.Direction = ParameterDirection.InputOutput
            ' An update sends the timestamp read with the record, which the WHERE clause compares,
            ' and gets the new value back in the same parameter.
            parameter.Value = ConcurTimeStamp
        End If

        ' Receives SCOPE_IDENTITY on insert and the WhereId value on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Checks only that the two required text fields are present; since the setters trim, a code of
    ''' "   " counts as missing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(EdiExportFormatCode) Then errors.Add(New ValidateRecordResult("EdiExportFormatCode", "Edi Export Format Code must be specified."))

        If String.IsNullOrEmpty(EdiExportFormatDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Edi Export Format Description must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Runs database-backed checks for the local save path, appending to the same list
    ''' ValidateRecord produced, so the caller gets all errors together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments

        Dim count As Integer

        With filterArgs

            .ClearFilterParameters()
            .EdiExportFormatCode = Me.EdiExportFormatCode
            ' The "<>" operator excludes the record itself: record 7 with code "EDI1" counts other
            ' rows with code "EDI1" whose id is not 7, and a new record (id 0) counts every row
            ' carrying that code.
            .Id("<>") = CInt(Me.ID)

            count = Me.RecordCount(filterArgs)

        End With

        If (count > 0) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("EdiExportFormatCode", "A record with this Edi Export Format Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Adds the concurrency error during validation, before the UPDATE's own timestamp test is
        ' reached.
        If Not Me.IsTimeStampCurrent Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Returns True if the timestamp of the record held in the database matches the ConcurTimeStamp property.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Returns True if there is no ConcurTimeStamp field.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' FieldNames.ConcurTimeStamp is a non-empty constant in this class, so execution continues
        ' to the database check.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            ' Uses OldId, the id the record was loaded with, so the comparison is made against the
            ' row that will be updated.
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp

            ' The base overload compares the stored timestamp with the one set on the filter.
            Return IsTimeStampCurrent(filterArgs)

        End With

    End Function

#End Region

#Region "Deletion"

    ''' <summary>
    ''' Attempts to delete a record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'need to take a snapshot of the record, 
        'then may
        'a.  delete outright (if no children exist and not used)
        'b.  set the DeletedDate to be the current date
        'c?  and delete all children???

        If value.Equals(0) Then
            ' value.Equals(0) matches only a boxed Integer zero; a Long zero or the string "0"
            ' passes this test, and a Nothing value throws NullReferenceException.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConditionNotSatisfied, "Unable to delete " & ClassNameAsWords & " & record where SohEdiExportFormatId has not been specified.")
        End If


        'Bulk data operations
        Select Case mSysArgs.ClientType
            ' The remote path hands over ignoreWarnings and the current EnforceDelete flag, and
            ' maps a False result to JavaScriptError.
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    'everything went ok
                    If broadCastEvents Then
                        ' Broadcasts with the id that was passed in, only after the provider
                        ' reports success.
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    methodResult.Result = IMethodResult.MethodResultStatus.Good

                Else
                    'javascript error
                    methodResult.Result = IMethodResult.MethodResultStatus.JavaScriptError

                End If

                Return methodResult

            Case Else

                Try

                    'attempt to open a record
                    Dim openRecordResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)
                    ' DeletedDate is read right after OpenRecord and before its result is checked,
                    ' so this test sees whatever row the object holds at that moment.
                    Dim lrecorddeletedate As Date

                    'if there are no children, set deleted flag to true and remove
                    'the record.

                    lrecorddeletedate = Me.DeletedDate
                    ' A DeletedDate earlier than the server date from GetServerDate ends the call
                    ' with Good and no further work, unless EnforceDelete is True; the server date
                    ' is read inside mDbTransaction.
                    If lrecorddeletedate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then 'if delete enforced, don't check if already deleted.
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                    End If

                    'We have now opened the record.  Do some tests before deleting
                    If openRecordResult.Result <> IMethodResult.MethodResultStatus.Good Then Return openRecordResult

                    'can we really delete this record???
                    'call a virtual function delete_record_ok()
                    'the overload of the DeleteRecordOK function broadcasts notification 
                    'of deletion cascades should ignoreWarnings be true (warnings to be ignored)
                    openRecordResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is always called with True here, so warnings never stop a
                    ' local delete; only an error result does.
                    If openRecordResult.Result <> IMethodResult.MethodResultStatus.Good Then Return openRecordResult

                    'delete the actual record but before that delete any children
                    openRecordResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' Children are deleted before the parent row; in this class DeleteChildren
                    ' returns Good without work.
                    If openRecordResult.Result <> IMethodResult.MethodResultStatus.Good Then Return openRecordResult

                    'OK, now do the proper deletion of the parent
                    Dim filterArgs As New FilterArguments
                    With filterArgs

                        .ClearFilterParameters()

                        ' The delete command targets exactly this id through the same filter class
                        ' used elsewhere.
                        .Id = CInt(value)

                        ' The Using block disposes the command after it runs; the number of rows
                        ' affected is not examined.
                        Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                        End Using

                    End With

                    ' Marked deleted only after the command has run without throwing, and before
                    ' the audit entry is written.
                    RecordIsDeleted = True

                    'Audit trail.
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)

                Catch ex As Exception

                    ' Only a SqlException with this Number gets the foreign-key style message;
                    ' every other failure gets the generic message below.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

                    ' Every exception other than the one matched above reaches this generic
                    ' message, which includes the exception text.
                    Return New MethodResult("Error Deleting 'Soh Edi Export Format' Record: " & ex.Message, ex)
                End Try

        End Select


    End Function

    ''' <summary>
    ''' Starts from ConditionNotSatisfied. On the local path an error message returns the result
    ''' unchanged, ignoreWarnings True returns Good, a warning message returns the unchanged result,
    ''' and with neither message the result becomes Good.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'by default, a record with soft_crud_status = add or modify can always be deleted
        'any other record can only be deleted IF it has no children.
        'if a record has been marked as READ_ONLY, then it cannot be deleted

        'the returning object will contain the warning / errors

        Dim myResult As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConditionNotSatisfied)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                ' The provider fills the error and warning messages by reference; a False return
                ' leaves the status at ConditionNotSatisfied.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    'everything went ok
                    myResult.Result = IMethodResult.MethodResultStatus.Good
                Else
                    'javascript error
                    myResult.Result = IMethodResult.MethodResultStatus.ConditionNotSatisfied
                End If

                Return myResult

            Case Else

                Dim txt As String = ClassNameAsWords

                If Len(myResult.ErrorMessage) > 0 Then
                    Return myResult
                End If

                'Now check if we can proceed, based on warning messages
                If ignoreWarnings Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                End If

                If Len(myResult.WarningMessage) > 0 Then
                    Return myResult
                End If

                myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Return myResult

        End Select


    End Function

    ''' <summary>
    ''' Delete this record from the database.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Passes a fresh helper instance built from mSysArgs alone, so no transaction is handed to
        ' that instance.
        Return DeleteRecordsByIds(New SohEdiExportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Delete all records from the database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' A new FilterArguments carries only the DeletedDate parameter from its constructor, so
        ' the set of rows deleted depends on that default condition.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' There are no child tables to handle yet; any child deletes added here run before the parent
    ''' row's DELETE in DeleteRecord, and their failure stops that delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Soh Edi Export Format", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' FieldNames.DeletedDate is non-empty, so reactivation always proceeds past this test.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Get a dataobject based on it's id (primary key)

        Dim dat As New SohEdiExportFormat(mSysArgs, mDbTransaction)

        ' A separate instance is opened so this object's own row and state are not touched; a
        ' failed open is raised as InvalidOperationException carrying the error text.
        Dim openRecordResult As IMethodResult = dat.OpenRecord(value)
        If openRecordResult.Result <> IMethodResult.MethodResultStatus.Good Then
            Throw New InvalidOperationException(openRecordResult.ErrorMessage)
        End If
        ' Keeps a point one minute before the original deletion for the child reactivation call
        ' below.
        Dim lderetiondate As Date = dat.DeletedDate.AddMinutes(-1)

        'Amend whatever fields are necessary to re-activate the record.
        dat.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        'If the record has been updated in any way, resave
        openRecordResult = dat.SaveRecord
        ' A failed save throws; a successful one goes on to reactivate children, which is an empty
        ' method in this class.
        If openRecordResult.Result <> IMethodResult.MethodResultStatus.Good Then
            Throw New InvalidOperationException(openRecordResult.ErrorMessage)
        Else

            'Force any child tables to be reactivated (if they have the correct time stamp or correct status).
            ReActivateChildRecords(value, lderetiondate)

        End If

    End Sub

    ''' <summary>
    ''' Called by ReActivateRecord after the parent is saved, with the date one minute before the
    ''' parent's deletion; child-table reactivation would go here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "Fetch methods"

    ''' <summary>
    ''' Querayable list of all SohEdiExportFormats
    ''' </summary>
    Public Function SohEdiExportFormats() As IQueryable(Of SohEdiExportFormat)

        ' The new FilterArguments carries the default DeletedDate parameter into the query.
        Return SohEdiExportFormats(New FilterArguments)

    End Function

    Private Function SohEdiExportFormats(filterArgs As IFilterArguments) As IQueryable(Of SohEdiExportFormat)

        Dim _list As New List(Of SohEdiExportFormat)

        Dim dat_row As SohEdiExportFormat
        Dim dat_table As DataTable

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderSql As String = String.Empty

        ' The filter becomes the WHERE clause of the full-column select in
        ' FieldNames.OpenRecordSelect; no ORDER BY is supplied, so the row order is not fixed.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderSql)
            dat_table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' Each row becomes its own instance sharing mSysArgs and the transaction, loaded by
        ' OpenRecordByDataRow.
        For Each tableRow As DataRow In dat_table.Rows

            dat_row = New SohEdiExportFormat(mSysArgs, mDbTransaction)
            dat_row.OpenRecordByDataRow(tableRow)
            _list.Add(dat_row)

        Next

        ' AsQueryable over the array gives an in-memory query, so later Where or OrderBy calls run
        ' over this loaded snapshot rather than in SQL.
        Return _list.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Datatable of all SohEdiExportFormats.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                ' Remote clients get the provider's table, whose columns may differ from
                ' LIST_SQL's aliases.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlMain As String
                Dim sqlOrderBy As String
                Dim optionSql As String

                ' Only an empty OptionalStringArgument is supported; VB compares Nothing as equal
                ' to String.Empty, so Nothing also takes this branch, and any other text throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty

                        sqlMain = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        optionSql = String.Empty

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters and placed between the main
                ' SQL and the ORDER BY by CreateCommand.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlMain, sqlWhere, sqlOrderBy, optionSql)
                    ' The command is disposed when the Using block exits; the returned DataTable
                    ' is already filled by then.
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlOptions As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sqlOptions = String.Empty
                sqlOrderBy = String.Empty
                ' The combo query returns only the id and code columns, aliased [ID] and [Edi
                ' Export Format Code].
                sql = "SELECT " & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.SohEdiExportFormatId & " As [ID]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.EdiExportFormatCode & " AS [Edi Export Format Code]" & _
                    " FROM [dbo].[SohEdiExportFormat]"
                ' Replaces the empty value set a few lines above, so combo entries are sorted by
                ' code ascending.
                sqlOrderBy = " ORDER BY [dbo].[SohEdiExportFormat]." & FieldNames.EdiExportFormatCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlOptions)

    End Function

    ''' <summary>
    ''' Fetchs the list test unique.
    ''' </summary>
    ''' <param name="datTable">The dat table.</param>
    ''' <param name="row">The row.</param>
    ''' <returns>
    ''' True, if record is unique else false.
    ''' </returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness inside a DataTable is judged on the code column only, matching the database
        ' rule in ValidateRecordUsingDatabase.
        Dim columns() As String = {FieldNames.EdiExportFormatCode}

        ' The column names are passed through GetMappedFieldNames before IsRecordUniqueInDataTable
        ' compares them.
        columns = GetMappedFieldNames(columns)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, columns)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty order string leaves the row order to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new FilterArguments, which brings in the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sql As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' Every stored column except CreatedDateTime is selected, each with a spaced alias
                ' for display.
                sql = "SELECT" & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.SohEdiExportFormatId & " AS [ID]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.EdiExportFormatCode & " AS [Edi Export Format Code]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.EdiExportFormatDescription & " AS [Edi Export Format Description]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.ExportFolder & " AS [Export Folder]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.DeletedDate & " AS [Deleted Date]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.UseExternalProductCode & " AS [Use External Product Code]," & _
                    " [dbo].[SohEdiExportFormat]." & FieldNames.SendBinsAsKgs & " AS [Send Bins As Kgs]" & _
                    " FROM [dbo].[SohEdiExportFormat] "
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlOptions As String = ""


        Return FetchList(filterArgs, sql, where, orderBySql, sqlOptions)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                ' Only remote clients can fetch named data sets; the local branch throws for every
                ' fetchName.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Performs generic data operations.
    ''' </summary>
    ''' <param name="methodName">Method name.</param>
    ''' <param name="szData">Data either serialised or string.</param>
    ''' <param name="errmsg">Error message.</param>
    ''' <returns>True if successful, false if not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' Nothing returned from a Boolean function is False, so local callers get False
                ' together with this message.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return Nothing

        End Select


    End Function

    ''' <summary>
    ''' Performs generic data operations.
    ''' </summary>
    ''' <param name="fetchName">Method name.</param>
    ''' <param name="dsData">Data set.</param>
    ''' <param name="errMsg">Error message.</param>
    ''' <returns>True if successful, false if not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RestApi

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' Same local outcome as the other overload: the message is set and the function
                ' returns False.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return Nothing

        End Select


    End Function


    Public Function ListAsSohEdiExportFormats() As List(Of SohEdiExportFormat)

        ' Passes Nothing to the private overload, unlike SohEdiExportFormats, which passes a new
        ' FilterArguments; no constructor-added DeletedDate parameter is supplied here.
        Return ListAsSohEdiExportFormats(Nothing)

    End Function

    ''' <summary>
    ''' Returns a list of SohEdiExportFormats.
    ''' </summary>
    Private Function ListAsSohEdiExportFormats(filterArgs As IFilterArguments) As List(Of SohEdiExportFormat)

        Dim _list As New List(Of SohEdiExportFormat)

        Dim dat_row As SohEdiExportFormat
        Dim dat_table As DataTable

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderSql As String = String.Empty

        ' Same query and loading steps as the private SohEdiExportFormats overload, but the result
        ' is a List rather than an in-memory IQueryable.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderSql)
            dat_table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each tableRow As DataRow In dat_table.Rows

            dat_row = New SohEdiExportFormat(mSysArgs, mDbTransaction)
            dat_row.OpenRecordByDataRow(tableRow)
            _list.Add(dat_row)

        Next

        Return _list

    End Function

    Public Function ListAsSohEdiExportFormatsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SohEdiExportFormat)

        Dim _list As New List(Of SohEdiExportFormat)

        Dim dat_row As SohEdiExportFormat
        Dim dat_table As DataTable

        ' The base method returns an Object that is cast to DataTable; its rows carry the columns
        ' chosen by propertyList, and each is loaded into a new instance below.
        dat_table = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each tableRow As DataRow In dat_table.Rows

            dat_row = New SohEdiExportFormat(mSysArgs, mDbTransaction)
            dat_row.OpenRecordByDataRow(tableRow)
            _list.Add(dat_row)

        Next

        Return _list

    End Function

    Public Function SohEdiExportFormatsByDeletedDate(value As Date) As IQueryable(Of SohEdiExportFormat)

        Dim arg As New FilterArguments
        ' Keeps records whose DeletedDate is on or after value: passing a given day returns
        ' records deleted on that day or later.
        arg.DeletedDate(">=") = value

        Return SohEdiExportFormats(arg)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim arg As New FilterArguments
        ' Same condition as SohEdiExportFormatsByDeletedDate, but the result comes from
        ' ListAsDataTable's column set.
        arg.DeletedDate(">=") = value

        Return ListAsDataTable(arg)

    End Function

    Public Function ListAsSohEdiExportFormatsByDeletedDate(value As Date) As List(Of SohEdiExportFormat)

        Dim arg As New FilterArguments
        ' Same condition, returned as a List of loaded instances.
        arg.DeletedDate(">=") = value

        Return ListAsSohEdiExportFormats(arg)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim arg As New FilterArguments
        ' Same condition applied to the combo list query.
        arg.DeletedDate(">=") = value

        Return FetchListForComboControl(arg)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim arg As New FilterArguments
        ' Same condition; the count comes from the base RecordCount.
        arg.DeletedDate(">=") = value

        Return RecordCount(arg)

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

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        ' Base initialisation runs first, then this class sets its display name and turns
        ' UsesDeletedDate on for every instance initialised through this hook.
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region "BaseBusinessClass methods"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Takes a list of field names and their values and assigns the values to this object.
    ''' </summary>
    ''' <value>The record data.</value>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            ' The getter converts the current row into a name-to-value dictionary through
            ' Torvovia.Core.Data.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Dictionary(Of Object, Object))

            ' Creates a row first when none exists, so the incoming values have somewhere to go.
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is taken from the incoming id so a later UPDATE targets that row: a dictionary
            ' with SohEdiExportFormatId 12 gives OldId 12 and mbIsNew False, and saving then
            ' updates row 12.
            OldId = Me.ID

            ' An id of 0 marks the object as new, so the next save inserts.
            mbIsNew = CInt(mDataRow("SohEdiExportFormatId")) = 0
            ' RecordIsDeleted is derived from DeletedDate, just as the DeletedDate setter derives
            ' it.
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set

    End Property

    ''' <summary>
    ''' Defines the in-memory row layout; each column name must match FieldNames, the SQL text and
    ''' the property getters, or those reads and writes fail by name.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            ' Defaulting the id to 0 is what the ID getter, OpenRecord and RecordData treat as
            ' "not yet saved".
            column = New DataColumn("SohEdiExportFormatId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("EdiExportFormatCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("ExportFolder", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default is set, so a fresh row holds DBNull here and the getter returns Nothing
            ' until AddNew or a load sets it.
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A Nothing default leaves the column empty, which the ConcurTimeStamp getter reads as
            ' Nothing.
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn("UseExternalProductCode", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn("SendBinsAsKgs", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

        End With

    End Sub

#End Region

#Region "Subclasses"

    ''' <summary>
    ''' Each property setter records one WHERE condition on TABLE_NAME through SetFilter, with an
    ''' optional comparison operator that defaults to "="; the getters read the stored filter value
    ''' back or return the given default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Sub New()
            MyBase.new()

            ' Every new instance, including those built internally by RecordExists, OpenRecord,
            ' the list methods and DeleteAllRecords, starts with the condition
            ' AddDefaultDeletedDateParameter adds for the DeletedDate column.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator argument selects the comparison: Id("&lt;&gt;") = 5 adds an
        ''' id-not-equal-to-5 condition; reading the property returns 0 when no id filter is set.
        ''' </summary>
        Public Overloads Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SohEdiExportFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SohEdiExportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EdiExportFormatCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.EdiExportFormatCode, "")
            End Get
            Set(value As String)
                ' Code filters are sent as DbType.AnsiString, while the save parameters send the
                ' same value as DbType.String.
                SetFilter(TABLE_NAME, FieldNames.EdiExportFormatCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EdiExportFormatDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExportFolder(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportFolder, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportFolder, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(ByVal Optional arithOperator As String = "=") As Date
            Get
                ' Returns Nothing, the default Date, when no DeletedDate filter has been set.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to condition on DeletedDate in one call instead of two operator
            ' assignments.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The same range helper applied to CreatedDateTime.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent sets this binary condition together with the id to compare
                ' against the stored row.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property UseExternalProductCode(ByVal Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.UseExternalProductCode, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.UseExternalProductCode, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SendBinsAsKgs(ByVal Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SendBinsAsKgs, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SendBinsAsKgs, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and SohEdiExportFormatId hold the same column name; the code uses
        ''' SohEdiExportFormatId.
        ''' </summary>
        Public Const Id As String = "SohEdiExportFormatId"
        Public Const SohEdiExportFormatId As String = "SohEdiExportFormatId"
        Public Const EdiExportFormatCode As String = "EdiExportFormatCode"
        Public Const EdiExportFormatDescription As String = DISPLAY_FIELDNAME
        Public Const ExportFolder As String = "ExportFolder"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UseExternalProductCode As String = "UseExternalProductCode"
        Public Const SendBinsAsKgs As String = "SendBinsAsKgs"
        ''' <summary>
        ''' Used by GetOpenRecordSelect and both list loaders; a new column has to be added here, in
        ''' ToArray, in mDataTableInit, in GetPropertysFieldName and, if it is saved, in the INSERT
        ''' and the save parameters.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SohEdiExportFormatId, EdiExportFormatCode, EdiExportFormatDescription, ExportFolder, DeletedDate, CreatedDateTime, ConcurTimeStamp, UseExternalProductCode, SendBinsAsKgs FROM [dbo].[SohEdiExportFormat]"

        Public Shared Function ToArray() As String()
            ' The same nine columns in the same order as OpenRecordSelect; InitDataRow and
            ' GetFieldNames both take their column list from here.
            Return New String() {FieldNames.SohEdiExportFormatId, FieldNames.EdiExportFormatCode, FieldNames.EdiExportFormatDescription, FieldNames.ExportFolder, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.UseExternalProductCode, FieldNames.SendBinsAsKgs}
        End Function

    End Class

    ''' <summary>
    ''' Code for record / text used to identify the instance in the database.
    ''' </summary>
    Public Enum SohEdiExportFormatIndex As Integer

        ''' <summary>
        ''' Undefined.
        ''' </summary>
        Undefined = 0

        ''' <summary>
        ''' Code for the EDI Export instance in the database.
        ''' </summary>
        SyviVik = 1

        ''' <summary>
        ''' Code for the SyviVikwithCount instance in the database.
        ''' </summary>
        SyviVikwithCount = 2

    End Enum

#End Region


End Class
