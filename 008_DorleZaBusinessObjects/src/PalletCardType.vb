' Maps one row of the PalletCardType table to a business object built on BaseBusinessClass. The
' current record lives in mDataRow, and typed properties read and write its columns. The nested
' FilterArguments and FieldNames types supply filter criteria and the column names used in the
' SQL. Each public operation first checks mSysArgs.ClientType: Web and iOS clients are handed to
' DalvaVanProvider, while other clients build and run SQL here through Torvovia.Core.Data. Saving
' runs ValidateRecord, then ValidateRecordUsingDatabase, then either an insert or an update that
' only succeeds when OldId and ConcurTimeStamp still match the stored row.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
''' <summary>
''' DataContract marks the class for data-contract serialization, and no member declared in this
''' class carries a DataMember attribute.
''' </summary>
<DataContract>
Public Class PalletCardType
    Inherits BaseBusinessClass
#Region " Constants & Enums "
    ''' <summary>
    ''' Column shown as the display member; the description property has the same name, which
    ''' GetPropertysFieldName relies on, and the description filter and validation result also use
    ''' it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletCardTypeDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, so it is the wording that appears in the delete
    ''' error messages built from that property.
    ''' </summary>
    Public Const ClassNameToText As String = "Pallet Card Type"
    ''' <summary>
    ''' Bracketed, schema-qualified table name, used both inside SQL text and as the table key for
    ''' every FilterArguments parameter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletCardType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp field whenever
    ''' IsTimeStampCurrent reports false.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Select used by the desktop ListAsDataTable; the aliases become the column names of the
    ''' returned DataTable, while the key column keeps its own name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletCardTypeId, PalletCardTypeCode As [Pallet Card Type Code], PalletCardTypeDescription As [Pallet Card Type Description] FROM [dbo].[PalletCardType]"
    ''' <summary>
    ''' Appended after the WHERE text that ListAsDataTable builds from the filter, so those lists
    ''' come back sorted by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletCardTypeDescription"
#End Region
    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments obtain a filter that carries this
    ''' table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PalletCardType.FilterArguments
    End Function
#Region " Public Class Types Declarations "
    ''' <summary>
    ''' Typed wrapper over the base filter store. Each property reads or writes one criterion keyed
    ''' by table and column, and the optional arithOperator is the comparison used when the WHERE
    ''' clause is built, for example Id("&lt;&gt;") = 7 to leave out row 7.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' A fresh instance starts with a default parameter on DeletedDate; the single-record
        ''' lookups below call ClearFilterParameters before setting their own criteria.
        ''' </summary>
        Sub New()
            Me.AddDefaultDeletedDateParameter(PalletCardType.TABLE_NAME, "DeletedDate")
        End Sub
#Region " Filter Parameters "
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id criterion has been set.
                Return Me.GetFilterValue(Of Integer)(PalletCardType.TABLE_NAME, "PalletCardTypeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(PalletCardType.TABLE_NAME, "PalletCardTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property PalletCardTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string when unset; the setter sends the value as AnsiString, the same type
                ' used for the description.
                Return Me.GetFilterValue(Of String)(PalletCardType.TABLE_NAME, "PalletCardTypeCode", "")
            End Get
            Set(value As String)
                Me.SetFilter(PalletCardType.TABLE_NAME, "PalletCardTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property PalletCardTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PalletCardType.TABLE_NAME, PalletCardType.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                Me.SetFilter(PalletCardType.TABLE_NAME, PalletCardType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Gives Nothing, which for a Date is Date.MinValue, when no criterion has been
                ' set.
                Return Me.GetFilterValue(Of Date)(PalletCardType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(PalletCardType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to pair on DeletedDate instead of a single comparison; the base
            ' SetDateRange decides how the two bounds are written into the WHERE clause.
            Me.SetDateRange(PalletCardType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PalletCardType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(PalletCardType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same range form as DeletedDateRangeSet, applied to CreatedDateTime.
            Me.SetDateRange(PalletCardType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary criterion that IsTimeStampCurrent uses to match the row version this
                ' object last loaded.
                Return Me.GetFilterValue(Of Byte())(PalletCardType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                Me.SetFilter(PalletCardType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region
    End Class
    ''' <summary>
    ''' Column-name constants shared by the SQL builders, the DataTable schema and the filters;
    ''' renaming a column means changing it here and in the hand-written SQL strings that spell out
    ''' the table name.
    ''' </summary>
    Class FieldNames
#Region " Constants General "
        ''' <summary>
        ''' Same column as PalletCardTypeId, exposed under the generic name Id.
        ''' </summary>
        Public Const Id As String = "PalletCardTypeId"
#End Region
#Region " Constants Field Names "
        Public Const PalletCardTypeId As String = "PalletCardTypeId"
        Public Const PalletCardTypeCode As String = "PalletCardTypeCode"
        Public Const PalletCardTypeDescription As String = "PalletCardTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
#End Region
#Region " Constants SELECT "
        ''' <summary>
        ''' Returned by GetOpenRecordSelect; its column order matches ToArray and the columns
        ''' created in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
        "PalletCardTypeId, " & _
        "PalletCardTypeCode, " & _
        "PalletCardTypeDescription, " & _
        "DeletedDate, " & _
        "CreatedDateTime, " & _
        "ConcurTimeStamp" & _
        " FROM [dbo].[PalletCardType]"
#End Region
        ''' <summary>
        ''' Builds a new array on each call, in the same order as the DataTable columns; InitDataRow
        ''' and GetFieldNames depend on this list naming every column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim names() As String = New String() {FieldNames.PalletCardTypeId, FieldNames.PalletCardTypeCode, FieldNames.PalletCardTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
            Return names
        End Function
    End Class
#End Region
#Region " Public Shared Methods "
    ''' <summary>
    ''' Turns a property member into its database column so that filter expressions written against
    ''' properties can be translated, for example the member named ID gives PalletCardTypeId. Any
    ''' name not listed throws NotSupportedException. Shadows hides the base version, so a call
    ''' bound to BaseBusinessClass reaches the base method instead of this one.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.PalletCardTypeId
            Case "PalletCardTypeCode"
                Return FieldNames.PalletCardTypeCode
            ' The description property carries the same name as DISPLAY_FIELDNAME, so this case
            ' matches it.
            Case DISPLAY_FIELDNAME
                Return FieldNames.PalletCardTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region
#Region " Common Implementations "
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' The result is the code alone, for example a code of PCT1 gives PCT1; ToString returns the
    ''' same text, so lists and messages show the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PalletCardTypeCode)
            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PalletCardTypeCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PalletCardTypeId
        End Get
    End Property
    ''' <summary>
    ''' The key column is the value member and the description is the display member, so a bound
    ''' list holds ids while showing descriptions.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PalletCardTypeId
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
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as Integer 0, the same value that OpenRecord and DeleteRecord reject as
    ''' not specified. Assigning Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PalletCardTypeId)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.PalletCardTypeId)
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PalletCardTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.PalletCardTypeId) = Value
            End If
        End Set
    End Property
#End Region
#Region " Property Declarations "
    ''' <summary>
    ''' The setter trims before storing, and the VB Trim function turns Nothing into an empty
    ''' string, which ValidateRecord then reports as missing. StringLength and Required are
    ''' attribute metadata for validators; ValidateRecord itself only checks for empty.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.PalletCardTypeCode), StringLength(15), Required(ErrorMessage:="Code is required")>
    Public Property PalletCardTypeCode() As String
        Get
            Return mDataRow(FieldNames.PalletCardTypeCode)
        End Get
        Set(Value As String)
            mDataRow(FieldNames.PalletCardTypeCode) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed the same way as the code; the 50-character limit exists only as attribute metadata.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.PalletCardTypeDescription), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property PalletCardTypeDescription() As String
        Get
            Return mDataRow(FieldNames.PalletCardTypeDescription)
        End Get
        Set(Value As String)
            mDataRow(FieldNames.PalletCardTypeDescription) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Setting Nothing (Date.MinValue) stores EmptyDateValue, and RecordIsDeleted is derived from
    ''' the stored value, so EmptyDateValue counts as active and any other date as deleted. The
    ''' getter returns the column value directly, which is why AddNew and the column default always
    ''' put a date there.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(Value As Date)
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' There is no setter. AddNew fills this column with the local Date.Now, and a DBNull value
    ''' reads back as Nothing, that is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version read back from the server after each save; the update command sends it
    ''' so that a row changed elsewhere in the meantime is not overwritten. UIHint keeps it as a
    ''' hidden input.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
        System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region
#Region " Common Record Methods "
    ''' <summary>
    ''' Starts a blank record. CreatedDateTime and DeletedDate are filled so the record reads as
    ''' active, and OldId 0 together with mbIsNew makes the next SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        ' Local clock time; the insert command does not write this column, so this value stays in
        ' memory only.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field of the open record but resets the key and the new flag, so the next
    ''' SaveRecord inserts a copy with a fresh identity. The insert treats ConcurTimeStamp as output
    ''' only, so the copied timestamp is never sent.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(FieldNames.PalletCardTypeId) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key answers False without querying; any other value goes through CInt, so
        ' Nothing becomes 0 and is looked up as Id = 0.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Borrows a blank row from a throwaway instance that shares this object's arguments and
        ' transaction, so the base overload can shape the caller's row against the full column
        ' list from ToArray.
        Dim structureRow As DataRow = New PalletCardType(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, structureRow, PalletCardType.FieldNames.ToArray)
    End Sub
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Returns the result of the base code lookup as an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return PalletCardType.FieldNames.ToArray
    End Function
#Region " OpenRecord "
    ''' <summary>
    ''' Id 0, and Nothing because CInt turns it into 0, is rejected before any query. Otherwise the
    ''' filter is cleared and narrowed to that single Id, and the base method loads the match into
    ''' mDataRow.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code equality, using the same clear-then-set filter pattern as OpenRecord.
    ''' </summary>
    Public Overloads Function OpenRecordByPalletCardTypeCode(ByVal palletCardTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletCardTypeCode("=") = palletCardTypeCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Answers whether any row has this exact code; unlike ValidateRecordUsingDatabase it does not
    ''' exclude the current record.
    ''' </summary>
    Public Overloads Function RecordExistsForPalletCardTypeCode(ByVal palletCardTypeCode As String) As Boolean
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletCardTypeCode("=") = palletCardTypeCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region
#Region " Save Record , ValidateRecord() "
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Web and iOS get Successful or Error from the provider. The other path ends in one of four
    ''' outcomes: validation errors, Successful with no database call when nothing changed,
    ''' NoRecordsUpdated, or Successful after the write. Exceptions on that path are caught and
    ''' returned as an error result.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        ' The action is fixed before saving because mbIsNew is cleared once an insert succeeds,
        ' and the broadcast and audit must still report Insert.
        Dim evt As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            evt = IObjectEvents.zalbeRexAction.Insert
        Else
            evt = IObjectEvents.zalbeRexAction.Update
        End If
        ' Web and iOS clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, duplicate or timestamp checks below run on that path.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Dim m As New Torvovia.Core.MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, m.ErrorMessage) Then
                    ' The broadcast goes out only after the provider reports success, using the
                    ' action chosen above.
                    If broadCastEvents Then Me.Broadcast(evt, ID)
                    m.Result = MethodResultStatus.Successful
                Else
                    m.Result = MethodResultStatus.Error
                End If
                mr = m
            Case Else
                ' Reset on every attempt so that a flag left by an earlier concurrency miss does
                ' not linger; it is set again only when the update touches no row.
                Me.ReOpenRequired = False
                ' Field checks run first and the database checks append to the same list, so the
                ' caller receives every problem at once.
                Dim rrs As List(Of IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(rrs)
                If rrs.Count > 0 Then
                    mr = New Torvovia.Core.MethodResult(rrs)
                ElseIf Not Me.HasChanges Then
                    mr = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                        ' A result of zero means the update's WHERE clause found no row with OldId
                        ' and the timestamp that was sent, so the caller has to reopen the record
                        ' before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated)
                        End If
                        ' Only an insert reads ReturnId back into the key; an update keeps the id
                        ' it already had.
                        If Me.mbIsNew Then Me.mDataRow(FieldNames.PalletCardTypeId) = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        ' The field-name constant is non-empty, so the fresh server timestamp is
                        ' always copied into the row, and the next update needs it to match its
                        ' WHERE clause.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then Me.mDataRow(PalletCardType.FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, while the row still carries its
                        ' pending changes; AcceptChanges then marks the DataRow as unchanged.
                        Me.SaveRecordAudit(evt)
                        Me.mDataRow.AcceptChanges()
                        If broadCastEvents Then Me.Broadcast(evt, ID)
                        ' OldId has to follow the new key, because the next update takes its
                        ' WhereId parameter from OldId.
                        Me.OldId = Me.ID
                        Me.mbIsNew = False
                        mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        mr = New Torvovia.Core.MethodResult("Error Saving Pallet Card Type", ex)
                    End Try
                End If
        End Select
        Return mr
    End Function
#Region " SaveCheckedListData "
    ''' <summary>
    ''' Web and iOS pass the lists to the provider. Otherwise checked values are handled first and
    ''' unchecked ones second, and the first result that is not successful stops the run and is
    ''' returned; rows handled before that point stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs, checkArgs As FilterArguments, checkedValue, unCheckedValue As Integer

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Dim m As New Torvovia.Core.MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, m.ErrorMessage) Then
                    m.Result = MethodResultStatus.Successful
                Else
                    m.Result = MethodResultStatus.Error
                End If
                Return m
            Case Else
                Dim parentIdAsInteger As Integer = parentId
                filterArgs = New PalletCardType.FilterArguments
                With filterArgs
                    ' For each checked value the filter is cleared and RecordExists is asked with
                    ' no criteria set; only when that reports false is a new blank record added
                    ' and saved without broadcasting.
                    For counter As Integer = 0 To checkedValues.Length - 1
                        checkedValue = checkedValues(counter)
                        .ClearFilterParameters()
                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim mr As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return mr
                        End If
                    Next
                    ' Each unchecked value is matched by Id, and an existing row is deleted with
                    ' EnforceDelete set and warnings ignored; EnforceDelete stays set on this
                    ' object after the loop ends.
                    For counter As Integer = 0 To unCheckedValues.Length - 1
                        unCheckedValue = unCheckedValues(counter)
                        .ClearFilterParameters()
                        .Id("=") = unCheckedValue
                        If Me.RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim mr As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return mr
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
#End Region
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while the parameter set is chosen from bIsInsert;
    ''' SaveRecord passes mbIsNew for both, so the SQL and its parameters agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As DbCommand
        If Me.mbIsNew Then
            cmd = Me.CreateInsertDbCommand(myDb)
        Else
            cmd = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[PalletCardType](")
        sb.Append(FieldNames.PalletCardTypeCode)
        sb.Append(", " & FieldNames.PalletCardTypeDescription)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.PalletCardTypeCode)
        sb.Append(", @" & FieldNames.PalletCardTypeDescription)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletCardType] WHERE " & FieldNames.PalletCardTypeId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the
    ''' original key and the timestamp that was loaded, so a row saved elsewhere in between matches
    ''' nothing. The following SELECT reads the current timestamp back, and WhereId is the only
    ''' parameter added here.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[PalletCardType] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet())
        sb.Append(" WHERE " & FieldNames.PalletCardTypeId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, " & _
        "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletCardType] WHERE " & FieldNames.PalletCardTypeId & "=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Uses OldId rather than ID, so a key changed in memory still targets the row that was
        ' loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Adds the three written columns from the current property values, then the timestamp, which
    ''' is output-only for inserts and in/out for updates, and finally the ReturnId output that both
    ''' commands fill.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletCardTypeCode, DbType.String, Me.PalletCardTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletCardTypeDescription, DbType.String, Me.PalletCardTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The cast to SqlCommand ties this code to the SQL Server client; a command from another
        ' provider type would throw InvalidCastException here.
        Dim con As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & PalletCardType.FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            con.Direction = ParameterDirection.Output
        Else
            con.Direction = ParameterDirection.InputOutput
            con.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Only emptiness is checked here; uniqueness is left to ValidateRecordUsingDatabase. Because
    ''' the setters trim, a code made of three spaces is stored as empty and fails this check.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim rrs As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.PalletCardTypeCode) Then rrs.Add(New Torvovia.Core.ValidateRecordResult("PalletCardTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(Me.PalletCardTypeDescription) Then rrs.Add(New Torvovia.Core.ValidateRecordResult(PalletCardType.DISPLAY_FIELDNAME, "Description must be specified."))
        Return rrs
    End Function
    ''' <summary>
    ''' Two database checks append to the caller's list: a code clash and a stale timestamp. For a
    ''' record with ID 7 and code PCT1, the count covers rows whose code is PCT1 and whose id is not
    ''' 7; a new record has ID 0, so any row with that code counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletCardTypeCode("=") = Me.PalletCardTypeCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletCardTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty, so the base check always runs, matching OldId together with
        ' the ConcurTimeStamp this object currently holds.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True ' -- Not all tables implement concurrency
        Dim filterArgs As New PalletCardType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
#End Region
#End Region
#Region " Delete Record "
    ''' <summary>
    ''' Id 0 is rejected up front. On the desktop path the record is opened first, which replaces
    ''' this object's loaded data with the target row; the delete checks, the child deletes and the
    ''' delete command follow, then the deleted flag, the audit and the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PalletCardTypeId has not been specified.")
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Dim m As New Torvovia.Core.MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, m.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    m.Result = MethodResultStatus.Successful
                Else
                    m.Result = MethodResultStatus.Error
                End If
                Return m
            Case Else
                Dim mr As IMethodResult
                Try
                    mr = Me.OpenRecord(value)

                    ' A record that opens and whose DeletedDate is earlier than the server date
                    ' returns Successful without running the delete command, unless EnforceDelete
                    ' is set. The And operator here evaluates both of its operands.
                    If mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                    End If

                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return mr
                    ' Warnings are always passed as ignored here, whatever the caller's
                    ' ignoreWarnings, so only an error message can block the delete.
                    mr = Me.DeleteRecordOK(value, True)
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return mr
                    mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return mr
                    Dim filterArgs As New PalletCardType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The command comes from the base CreateDeleteDbCommand for this single id
                        ' and is disposed as soon as it has run.
                        Using cmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd)
                        End Using
                    End With
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' A SqlException with this Number gets the foreign-key wording from
                        ' CoreApplication. Every other exception falls through to the generic
                        ' message.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other failure keeps the exception and puts the record type in front of
                    ' its message.
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Pallet Card Type' Record: " & ex.Message, ex)
                End Try
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
    ''' <summary>
    ''' Errors block first, then ignoreWarnings turns anything left into success, and only then do
    ''' warnings block; with no messages the result becomes Successful. On the desktop path the
    ''' messages can only come from the result created at the top of this method.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                Dim breq As String = Me.ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = MethodResultStatus.Successful
                    Return mr
                End If
        End Select
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base overload with a fresh instance built from mSysArgs only, so those
        ' deletions run without this object's transaction.
        Return DeleteRecordsByIds(New PalletCardType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses a new filter without clearing it, so the constructor's default DeletedDate
        ' parameter is kept; nothing is broadcast and warnings are not ignored.
        Dim filterArgs As New PalletCardType.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are deleted here, so the result is Successful; DeleteRecord calls this
    ''' before removing the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Pallet Card Type", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As PalletCardType.FilterArguments
        Dim filterArgs As New PalletCardType.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Works on a separate instance, so this object's loaded record is untouched. A failed open or
    ''' save throws ApplicationException with the result's message. The date handed to
    ''' ReActivateChildRecords is one minute before the stored deletion time, so a record deleted at
    ''' 10:30 gives 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim previousDeletedDate As Date
        Dim obj As New PalletCardType(Me.mSysArgs, Me.mDbTransaction)
        Dim mr As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(value)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New System.ApplicationException(mr.ErrorMessage)
        previousDeletedDate = obj.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter, and
        ' SaveRecord then runs the full validation, so a duplicate code blocks the reactivation.
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mr = obj.SaveRecord()
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New System.ApplicationException(mr.ErrorMessage)
        Me.ReActivateChildRecords(value, previousDeletedDate)
    End Sub
    ''' <summary>
    ''' There are no child records to reactivate for this type, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region
#Region " Fetch Methods "
    ''' <summary>
    ''' Applies only the FilterArguments constructor default. The result is a LINQ-to-Objects query
    ''' over an array snapshot, so any further LINQ operators run in memory, not in SQL.
    ''' </summary>
    Public Function PalletCardTypes() As IQueryable(Of PalletCardType)
        Return PalletCardTypes(New PalletCardType.FilterArguments)
    End Function
    ''' <summary>
    ''' Each row becomes its own PalletCardType, opened from that DataRow and sharing this object's
    ''' arguments and transaction. No order is requested, so rows come back in whatever order the
    ''' database returns.
    ''' </summary>
    Private Function PalletCardTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PalletCardType)
        Dim l As New List(Of PalletCardType), dt As DataTable, obj As PalletCardType
        Dim selectSql As String = "SELECT  " & _
    FieldNames.PalletCardTypeId & ", " & _
    FieldNames.PalletCardTypeCode & ", " & _
    FieldNames.PalletCardTypeDescription & ", " & _
    FieldNames.DeletedDate & ", " & _
    FieldNames.CreatedDateTime & ", " & _
    FieldNames.ConcurTimeStamp & _
         " FROM [dbo].[PalletCardType]"
        Dim orderBySql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dt.Rows
            obj = New PalletCardType(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            l.Add(obj)
        Next
        Return l.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PalletCardType.FilterArguments)
    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported on the desktop path; any other value
    ''' throws SystemException before a command is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql, orderBySql, topSql, whereSql As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL : orderBySql = LIST_SQL_ORDER_BY : topSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' Turns the filter's criteria into the WHERE text that is passed along with the
                ' select, order and top parts.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, topSql)
                    Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
                End Using
        End Select
    End Function
#Region " ListForCombo "
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PalletCardType.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID and Code columns ordered by code ascending; as in ListAsDataTable, any other
    ''' OptionalStringArgument value throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql, topSql, orderBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                topSql = ""
                orderBySql = ""
                selectSql = "SELECT  " & _
                    "[dbo].[PalletCardType]" & "." & FieldNames.PalletCardTypeId & " As [ID], " & _
                    "[dbo].[PalletCardType]" & "." & FieldNames.PalletCardTypeCode & " AS [Code]" & _
                    " FROM [dbo].[PalletCardType]"
                orderBySql = " ORDER BY " & "[dbo].[PalletCardType]" & "." & FieldNames.PalletCardTypeCode & " ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Hands the assembled pieces to the base overload, which runs the query.
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, topSql)
    End Function
    ''' <summary>
    ''' Checks uniqueness on the code column only. The names go through GetMappedFieldNames first,
    ''' so the comparison uses whatever column names the base maps them to in the DataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim uniqueFieldNames() As String = New String() {FieldNames.PalletCardTypeCode}
        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function
#End Region
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a fresh one. The caller's orderBySql is passed through
    ''' unchanged, and the empty string from the one-argument overload means no explicit order.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PalletCardType.FilterArguments
        Dim listFields, topSql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listFields = "SELECT " & _
                "[dbo].[PalletCardType]" & "." & PalletCardType.FieldNames.PalletCardTypeId & " AS [ID], " & _
                "[dbo].[PalletCardType]" & "." & PalletCardType.FieldNames.PalletCardTypeCode & " AS [Code], " & _
                "[dbo].[PalletCardType]" & "." & PalletCardType.FieldNames.PalletCardTypeDescription & " AS [Description], " & _
                "[dbo].[PalletCardType]" & "." & PalletCardType.FieldNames.DeletedDate & " AS [Deleted Date], " & _
                "[dbo].[PalletCardType]" & "." & PalletCardType.FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM [dbo].[PalletCardType] "
                topSql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, listFields, whereSql, orderBySql, topSql)
    End Function

    ''' <summary>
    ''' Desktop clients have no named data sets for this type: every fetchName reaches the Case Else
    ''' and throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Desktop clients support no operations here: errmsg is set and False is returned for every
    ''' methodName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Same as the string overload: on the desktop path every fetchName fills errMsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Ios
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, unlike PalletCardTypes, which passes a new FilterArguments
    ''' with its default DeletedDate parameter; CreateCommand decides what Nothing means.
    ''' </summary>
    Public Function ListAsPalletCardTypes() As List(Of PalletCardType)
        Return Me.ListAsPalletCardTypes(Nothing)
    End Function
    ''' <summary>
    ''' Same query and row-to-object loop as PalletCardTypes, but it returns the List itself rather
    ''' than a queryable.
    ''' </summary>
    Private Function ListAsPalletCardTypes(ByVal filterArgs As IFilterArguments) As List(Of PalletCardType)
        Dim l As New List(Of PalletCardType), dt As DataTable, obj As PalletCardType
        Dim selectSql As String = "SELECT  " & _
    FieldNames.PalletCardTypeId & ", " & _
    FieldNames.PalletCardTypeCode & ", " & _
    FieldNames.PalletCardTypeDescription & ", " & _
    FieldNames.DeletedDate & ", " & _
    FieldNames.CreatedDateTime & ", " & _
    FieldNames.ConcurTimeStamp & _
         " FROM [dbo].[PalletCardType]"
        Dim orderBySql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dt.Rows
            obj = New PalletCardType(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            l.Add(obj)
        Next
        Return l
    End Function

    ''' <summary>
    ''' These helpers add DeletedDate &gt;= value to a new filter without calling
    ''' ClearFilterParameters, so the constructor's default DeletedDate parameter is still present;
    ''' SetFilter decides how the two entries on that column combine.
    ''' </summary>
    Function PalletCardTypesByDeletedDate(value As Date) As IQueryable(Of PalletCardType)
        Dim filterArgs As New PalletCardType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PalletCardTypes(filterArgs)
    End Function
    Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PalletCardType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Function ListAsPalletCardTypesByDeletedDate(value As Date) As List(Of PalletCardType)
        Dim filterArgs As New PalletCardType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPalletCardTypes(filterArgs)
    End Function
    Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PalletCardType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New PalletCardType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
#End Region
#Region " NEW "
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
    ''' Runs the base setup first, then sets the wording used in messages and turns on deleted-date
    ''' handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region
#Region " Open Record "
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#Region " Properties: RecordData "
    ''' <summary>
    ''' The setter creates data when none is loaded, copies the dictionary into the row and then
    ''' derives state from it. OldId comes from the id, the record is new when the id is 0, and it
    ''' is deleted when DeletedDate is not EmptyDateValue. A dictionary with PalletCardTypeId 12
    ''' therefore gives OldId 12 and an update on the next save.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(Me.mDataRow(FieldNames.PalletCardTypeId)) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
#End Region
#Region " Data Collections "
    ''' <summary>
    ''' Defines the in-memory columns in the order of FieldNames.ToArray. CreatedDateTime has no
    ''' default, so a row that AddNew has not filled holds DBNull there, which the CreatedDateTime
    ''' property reads as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn(FieldNames.PalletCardTypeId, GetType(Integer)) : column.DefaultValue = 0 : .Columns.Add(column)
            column = New DataColumn(FieldNames.PalletCardTypeCode, GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn(FieldNames.PalletCardTypeDescription, GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : column.DefaultValue = Nothing : .Columns.Add(column)
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Returns a short label for a card type, for example SsccPalletCard gives SSCC. Undefined, Na,
    ''' InwardsTabletPalletCard and any value not listed return an empty string.
    ''' </summary>
    Public Shared Function CardTypeText(cardType As PalletCardTypeIndex) As String
        Dim cardTypeString As String = String.Empty

        Select Case cardType
            Case PalletCardTypeIndex.FullPalletCard
                cardTypeString = "Full"
            Case PalletCardTypeIndex.TempPalletCard
                cardTypeString = "Temp"
            Case PalletCardTypeIndex.SsccPalletCard
                cardTypeString = "SSCC"
            Case PalletCardTypeIndex.InwardsPalletCard
                cardTypeString = "Inwards"
            Case PalletCardTypeIndex.BinCard
                cardTypeString = "Bin"
        End Select

        Return cardTypeString
    End Function

    ''' <summary>
    ''' Callers compare by these explicit numbers, so changing one changes what an existing integer
    ''' value maps to; Na is -1 and Undefined is 0.
    ''' </summary>
    Public Enum PalletCardTypeIndex
        Undefined = 0
        Na = -1
        TempPalletCard = 1
        FullPalletCard = 2
        SsccPalletCard = 3
        InwardsPalletCard = 4
        BinCard = 5
        InwardsTabletPalletCard = 6
    End Enum
End Class
