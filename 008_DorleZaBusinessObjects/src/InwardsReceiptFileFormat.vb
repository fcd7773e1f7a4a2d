' Maps one table of inwards receipt file formats to a business object whose values live in a
' single DataRow, and supports loading, saving, soft deletion, reactivation and several list
' fetches. Most public operations first check the client type. For WinForms and Web clients the
' work goes to mSysArgs.DalvaVanProvider. Other client types build SQL here and run it through
' Torvovia.Core.Data. A save runs ValidateRecord, then ValidateRecordUsingDatabase, then an insert
' or update from SaveRecordDbCommandCreate, which uses OldId and ConcurTimeStamp for optimistic
' concurrency and reads the new id and stamp back into the row. The nested FilterArguments carries
' the filter values that fetches, existence checks and deletes pass to the shared data helpers,
' and FieldNames holds the column names all this SQL is built from.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.CoolstoreMap
Imports System.Runtime.CompilerServices
Imports System.Reflection
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

<DataContract()>
Public Class InwardsReceiptFileFormat
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Base code that needs a filter gets this table's FilterArguments, so the constructor's
    ''' default deleted-date parameter and the typed filter properties below are present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New InwardsReceiptFileFormat.FilterArguments
    End Function
    ''' <summary>
    ''' Translates a member name taken from a filter expression into a column name. For example, a
    ''' member named "ID" maps to InwardsReceiptFileFormatId. Any name outside the five cases throws
    ''' NotSupportedException, so a new filterable property needs a new case here. Shadows hides the
    ''' base class's shared version for calls made through this type.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.InwardsReceiptFileFormatId
            ' This case matches because DISPLAY_FIELDNAME is both the property name and the column
            ' name.
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.InwardsReceiptFileFormatDescription
            Case FieldNames.DeletedDate
                fieldName = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                fieldName = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

#Region "Class Factory"

#End Region
#Region "Enumarations"
    ''' <summary>
    ''' The values must match InwardsReceiptFileFormatId values stored in the table, because
    ''' FetchListWithCustomFormats compares IDs against them. SollaRex and Dataphyll take 2 and 3
    ''' by auto-increment, so inserting a member before them shifts both.
    ''' </summary>
    Public Enum InwardsReceiptFileFormatIndex
        Undefined = 0
        Na = -1
        Fenlaria = 1
        SollaRex
        Dataphyll
    End Enum
#End Region
#Region "Business Object Constants"
    ''' <summary>
    ''' This one constant serves as the description property name, its column name, FindMember and
    ''' DisplayMember, so renaming it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptFileFormatDescription"
    Public Const ClassNameToText As String = "Inwards Receipt File Format"
    Public Class FieldNames
        ''' <summary>
        ''' Id is only an alias of the key column name, so filters and SQL built from either
        ''' constant refer to the same column.
        ''' </summary>
        Public Const Id As String = InwardsReceiptFileFormatId
        Public Const InwardsReceiptFileFormatId As String = "InwardsReceiptFileFormatId"
        Public Const InwardsReceiptFileFormatDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' OpenRecordSelect is built at compile time with no WHERE clause. GetOpenRecordSelect
        ''' returns it, and its column order is the same as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & InwardsReceiptFileFormatId & ", " &
                                                    InwardsReceiptFileFormatDescription & ", " &
                                                    DeletedDate & ", " &
                                                    CreatedDateTime & ", " &
                                                    ConcurTimeStamp &
                                                    " FROM " & TABLE_NAME
        ''' <summary>
        ''' This order of the five columns is what GetFieldNames returns and what InitDataRow passes
        ''' on, so a new column must be added here, in OpenRecordSelect and in mDataTableInit.
        ''' </summary>
        Public Shared Function [ToArray]() As String()
            Return New String() {InwardsReceiptFileFormatId, InwardsReceiptFileFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
    ''' <summary>
    ''' TABLE_NAME is schema-qualified and bracketed. The filter setters and most SQL here prefix
    ''' column names with it. FetchListWithCustomFormats uses the bare table name instead.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptFileFormat]"

    Public SkipDbUniquesness As Boolean

#Region "Private & Friend Constants"
    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this text against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LIST_SQL renames the description column to a header containing spaces. That header is what
    ''' non-provider callers of ListAsDataTable see as the column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " &
                                                "InwardsReceiptFileFormatId, " &
                                                FieldNames.InwardsReceiptFileFormatDescription &
                                                " As [Inwards Receipt File Format Description]" &
                                        " FROM " & TABLE_NAME
    ''' <summary>
    ''' LIST_SQL_ORDER_BY sorts by the description column. ListAsDataTable appends it after the
    ''' WHERE clause that the data helper builds.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & FieldNames.InwardsReceiptFileFormatDescription
#Region "ClearFilterParameters"
#End Region 'ListAsDataTable()
#End Region 'Private & Friend Constants
#End Region 'Business Object Constants

#Region "Business Object Overrides Properties"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The builder is still empty when Length is tested, so the result is just the description. A
    ''' row holding "Standard" gives "Standard", and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim stb As New StringBuilder()
            If stb.Length > 0 Then
                stb.Append(", ")
            End If
            stb.Append(Me.InwardsReceiptFileFormatDescription)
            Return stb.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Lookups and display bind to the description column, while ValueMember and
    ''' PrimaryKeyFieldName below give the id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.InwardsReceiptFileFormatId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.InwardsReceiptFileFormatId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Me.TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region 'Business Object Overrides Properties

#Region "Public Properties"
    ''' <summary>
    ''' A DBNull key reads as boxed Integer 0, so callers such as RecordData and OpenRecord treat a
    ''' missing key the same way as a new record.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.InwardsReceiptFileFormatId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.InwardsReceiptFileFormatId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.InwardsReceiptFileFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.InwardsReceiptFileFormatId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 50-character limit and the Required rule are attributes for annotation-aware callers.
    ''' ValidateRecord separately checks only for an empty string, not the length.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptFileFormatDescription)>
    <StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property InwardsReceiptFileFormatDescription() As String
        Get
            ' The column defaults to an empty string (see mDataTableInit), so a fresh row reads as
            ' "". A DBNull loaded from the database would make CType throw.
            Return CType(mDataRow(FieldNames.InwardsReceiptFileFormatDescription), String)
        End Get
        Set(ByVal Value As String)
            ' Trim runs on every write, so a value of only spaces is stored as "" and then fails
            ' ValidateRecord.
            mDataRow(FieldNames.InwardsReceiptFileFormatDescription) = Trim(Value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            ' No DBNull check is made here. The column default from mDataTableInit and AddNew
            ' keeps new rows filled, so only a DBNull loaded from the database would make CType
            ' throw.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is treated the same as the empty marker. RecordIsDeleted follows the
            ' value: any date other than Constants.EmptyDateValue marks the object deleted, and
            ' writing the marker clears the flag. ReActivateRecord relies on this.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so rows built without AddNew can hold DBNull here. They
            ' read as Date.MinValue instead of throwing.
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CType(Me.mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The row's rowversion-style bytes. CreateUpdateDbCommand matches on them and SaveRecord
    ''' refreshes them after each write. DBNull reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput"),
    DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region 'Public Properties

#Region "Public Methods"
    ''' <summary>
    ''' AddNew starts a blank record on a new row, with OldId 0 and the not-deleted marker.
    ''' CreatedDateTime is stamped with local time, but the insert command does not send it, so that
    ''' value stays only in this object's row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Clone keeps every current value but clears the key and OldId and marks the object new, so
    ''' the next SaveRecord inserts a copy. If Description is unchanged the copy fails the duplicate
    ''' check, because with ID 0 the "&lt;&gt;" filter excludes no real row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.InwardsReceiptFileFormatId) = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an id filter on top of the
    ''' constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function
    ''' <summary>
    ''' Builds a template row from a fresh instance's table, so it carries the defaults from
    ''' mDataTableInit, and hands it with the field list to the base InitDataRow to fill the
    ''' caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newData As DataRow
        Dim setupData As New InwardsReceiptFileFormat(mSysArgs, mDbTransaction)
        newData = setupData.mDataTable.NewRow
        Call InitDataRow(dataRow, newData, InwardsReceiptFileFormat.FieldNames.ToArray)

    End Sub

#Region "Record CRUD Methods"
    ''' <summary>
    ''' Fixes the generic key type to Integer, which matches the Int32 key column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return InwardsReceiptFileFormat.FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' CInt turns Nothing into 0, which is rejected here with BadInputData before any query runs. A
    ''' DBNull value would make CInt throw.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadInputData, "Unable to open record where Id has not been specified.")
        End If
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overloads Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' OpenRecordByInwardsReceiptFileFormatDescription filters on exact description equality.
    ''' Descriptions are trimmed on write and kept unique by ValidateRecordUsingDatabase, so this
    ''' normally matches at most one row.
    ''' </summary>
    Public Function OpenRecordByInwardsReceiptFileFormatDescription(ByVal inwardsReceiptFileFormatDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptFileFormatDescription() = inwardsReceiptFileFormatDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' RecordExistsForInwardsReceiptFileFormatDescription applies the same equality filter as
    ''' OpenRecordByInwardsReceiptFileFormatDescription, but only asks whether a row exists.
    ''' </summary>
    Public Function RecordExistsForInwardsReceiptFileFormatDescription(ByVal inwardsReceiptFileFormatDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptFileFormatDescription() = inwardsReceiptFileFormatDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult
        Dim bResult As Boolean
        Dim saveAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        methodResult = New MethodResult

        ' The action is chosen before the save because mbIsNew is cleared at the end. The audit
        ' and broadcast still report Add for a first insert.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Add
        Else
            saveAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' WinForms and Web clients hand the whole save to DalvaVanProvider and return here.
        ' Validation, the concurrency check, the audit and AcceptChanges below run only for
        ' other client types.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim localMethodResult As MethodResult
                localMethodResult = New MethodResult
                bResult = Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, localMethodResult.ErrorMessage)
                If bResult Then
                    If broadCastEvents Then
                        Me.Broadcast(saveAction, Me.ID)
                    End If
                    localMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    localMethodResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localMethodResult
        End Select

        ' ReOpenRequired is reset on each local save, so after this call it is True only when the
        ' last write matched no row.
        ReOpenRequired = False

        ' Validate
        errors = ValidateRecord()
        ' Field checks run first and database checks are added to the same list, so the caller
        ' gets every error in one result, including duplicate-description and stale-timestamp
        ' errors together.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Check for any changes to avoid Concurrency updates
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try
            Dim myDbCommand As System.Data.Common.DbCommand

            ' mbIsNew is passed as bIsInsert, so the choice of command and the direction of the
            ' timestamp parameter agree.
            myDbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
            ' Zero affected rows is taken as a concurrency conflict: typically another save
            ' changed the stamp after this one was read. The row is left unchanged and
            ' ReOpenRequired tells the caller to reload.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            If mbIsNew Then
                ' The insert SQL puts SCOPE_IDENTITY into ReturnId. Copying it into the row gives
                ' the object its real key before the audit and the broadcast use Me.ID.
                Me.mDataRow(FieldNames.InwardsReceiptFileFormatId) = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new stamp is always
            ' copied back. Without it the next update's WHERE would compare against the old stamp
            ' and report a false conflict.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                Me.mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the row still has its pending row state.
            ' After AcceptChanges the saved values count as the original ones.
            Me.SaveRecordAudit(saveAction)
            Me.mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(saveAction, Me.ID)
            End If
            ' OldId must follow the saved key, because CreateUpdateDbCommand and
            ' IsTimeStampCurrent look the row up by OldId on the next save.
            Me.OldId = Me.ID
            mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            methodResult = New MethodResult("Error Saving Inwards Receipt File Format", ex)
        End Try

        Return methodResult

    End Function
    ''' <summary>
    ''' For WinForms and Web clients the provider does the whole job. Locally, each checked and
    ''' unchecked value is processed in turn, and the first non-OK result is returned at once,
    ''' leaving earlier inserts or deletes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments
        Dim iParentId As Integer
        Dim iChildId As Integer

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim localMethodResult As MethodResult
                localMethodResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localMethodResult.ErrorMessage) Then
                    localMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    localMethodResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localMethodResult
        End Select

        iParentId = CInt(parentId)

        filterArgs = New FilterArguments

        ' Items Being Checked
        With filterArgs
            For iIndex As Integer = 0 To checkedValues.Length - 1
                iChildId = CInt(checkedValues(iIndex))
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    Me.AddNew()
                    Dim iReturn As IMethodResult = SaveRecord(False)
                    If iReturn.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return iReturn
                    End If
                End If
            Next
        End With

        ' Items Being Unchecked
        With filterArgs
            ' Each unchecked value that exists under the default filters is deleted through an
            ' enforced delete without broadcasting.
            For iIndex As Integer = 0 To unCheckedValues.Length - 1
                iChildId = CInt(unCheckedValues(iIndex))
                .ClearFilterParameters()
                .Id = iChildId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance and is not reset here, so later
                    ' DeleteRecord calls on the same object skip the already-deleted shortcut.
                    EnforceDelete = True
                    Dim iReturn As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If iReturn.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return iReturn
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The command type comes from mbIsNew, while the timestamp direction comes from bIsInsert.
    ''' Callers must pass a bIsInsert that agrees with mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Only the description and deleted date are inserted. The key comes from SCOPE_IDENTITY, and
    ''' the stamp is read back from the row just inserted, in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim stb As New StringBuilder

        stb.Append("INSERT INTO " & TABLE_NAME & "(")
        stb.Append(FieldNames.InwardsReceiptFileFormatDescription)
        stb.Append(", " & FieldNames.DeletedDate)
        stb.Append(") VALUES(")
        stb.Append(" @" & FieldNames.InwardsReceiptFileFormatDescription)
        stb.Append(", @" & FieldNames.DeletedDate)
        ' Both outputs are filled in the same batch as the insert. For example, if the new row
        ' gets key 7, ReturnId becomes 7 and the stamp parameter receives row 7's ConcurTimeStamp.
        stb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " &
        TABLE_NAME & " WHERE " & FieldNames.InwardsReceiptFileFormatId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(stb.ToString)
    End Function
    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches both OldId
    ''' and the stamp loaded with the record, so the row is written only if nobody else has saved it
    ''' since.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim mydbCommand As System.Data.Common.DbCommand
        Dim stb As New StringBuilder
        stb.Append("UPDATE " & TABLE_NAME & " SET ")
        stb.Append(SaveRecordUpdateSQLGet())
        stb.Append(" WHERE " & FieldNames.InwardsReceiptFileFormatId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' The trailing SELECT runs whatever the UPDATE did. It returns OldId as ReturnId and the
        ' row's current stamp for SaveRecord to copy back.
        stb.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp &
            " FROM " & TABLE_NAME & " WHERE " & FieldNames.InwardsReceiptFileFormatId & "=@WhereId")
        mydbCommand = myDb.GetSqlStringCommand(stb.ToString)
        ' OldId, not ID, identifies the row, so the row can still be found while ID holds an
        ' unsaved value.
        myDb.AddInParameter(mydbCommand, "WhereId", DbType.Int32, OldId)
        Return mydbCommand
    End Function

    ''' <summary>
    ''' Both commands share these parameters. The description and deleted date are always input
    ''' parameters, and only the stamp's direction differs between insert and update.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        Dim timeStampParameter As System.Data.SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, "" & FieldNames.InwardsReceiptFileFormatDescription, DbType.String, InwardsReceiptFileFormatDescription)
        myDb.AddInParameter(myDbCommand, "" & FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The cast requires a SqlClient command and throws InvalidCastException for any other
        ' provider. The Binary size is fixed here at 14 bytes.
        timeStampParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            ' For an update, the stamp is sent to match the WHERE clause and is also returned with
            ' the row's new value.
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' The insert fills ReturnId from SCOPE_IDENTITY and the update fills it from @WhereId, so
        ' SaveRecord reads it for inserts only.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' ValidateRecord only checks for a missing description. Nothing and "" both fail, and
    ''' spaces-only input also fails because the setter trims it to "".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.InwardsReceiptFileFormatDescription) Then
            errors.Add(New ValidateRecordResult(InwardsReceiptFileFormat.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds to the caller's list instead of returning a new one. It
    ''' checks uniqueness of the description and, separately, whether the stamp is still current.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptFileFormatDescription() = Me.InwardsReceiptFileFormatDescription()
            ' The "<>" operator excludes this record's own row. A new record has ID 0, so every
            ' existing row with the same description counts as a duplicate.
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(InwardsReceiptFileFormat.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(InwardsReceiptFileFormat.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' The guard passes only when the stamp column name is empty. FieldNames.ConcurTimeStamp is not
    ''' empty, so the database check always runs, matching OldId together with the in-memory stamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function
    ''' <summary>
    ''' Only a value equal to boxed Integer 0 is rejected before dispatch. For local clients the
    ''' record is opened, checked, cleared of children and deleted, then marked deleted, audited and
    ''' optionally broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim filterArgs As FilterArguments

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadInputData, "Unable to delete " & Me.ClassNameAsWords & " & record where InwardsReceiptFileFormatId has not been specified.")
        End If
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                Dim localMethodResult As IMethodResult
                localMethodResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, localMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    localMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    localMethodResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return localMethodResult
        End Select

        Try
            result = Me.OpenRecord(value)

            ' If the record opened and its DeletedDate is earlier than the server date, it counts
            ' as already deleted and OK is returned with no audit or broadcast, unless
            ' EnforceDelete is set.
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                ' Already been deleted
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            ' Warnings are ignored here because True is passed, whatever ignoreWarnings the caller
            ' gave, so only an error in DeleteRecordOK stops the delete.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            ' Now Delete the Children
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
            End If

            filterArgs = New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
            End With
            ' The delete command comes from base code and uses an id-only filter plus the
            ' constructor's default deleted-date parameter. Its affected-row count is not checked.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' A SqlException numbered 547 is turned into the core foreign-key constraint message.
            ' Other exceptions get a generic message that includes ex.Message.
            If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Inwards Receipt File Format' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' For WinForms and Web clients the provider fills the error and warning text and decides the
    ''' result. Locally, an error message returns the result still marked BadInputData,
    ''' ignoreWarnings returns a fresh OK, a warning returns BadInputData with the warning, and
    ''' otherwise the result becomes OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.BadInputData)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                ' WinForms and Web clients get their delete rules from DalvaVanProvider.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.BadInputData
                End If
                Return methodResult
        End Select

        Dim sClassName As String
        Dim iReturnCode As IMethodResult.MethodResultStatus

        sClassName = Me.ClassNameAsWords()

        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If
        methodResult.Result = IMethodResult.MethodResultStatus.OK
        Return methodResult

    End Function
    ''' <summary>
    ''' The base overload gets a new instance built from mSysArgs alone, so it does not share this
    ''' object's mDbTransaction.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InwardsReceiptFileFormat(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' DeleteAllRecords uses a FilterArguments that carries only the constructor's default
    ''' deleted-date parameter, and deletes without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
    ''' <summary>
    ''' No child tables are handled, so this always returns OK. DeleteRecord still calls it so that
    ''' deletes go through the same sequence of steps.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Receipt File Format", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' ReActivateRecord works on a separate instance under the same transaction, so this object's
    ''' row is not changed. An open or save failure throws ApplicationException with the result's
    ''' error text.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim reactivateRecord As New InwardsReceiptFileFormat(Me.mSysArgs, mDbTransaction)
            Dim result As IMethodResult

            result = reactivateRecord.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ' The cutoff is read before DeletedDate is reset. For example, a record deleted at
            ' 10:30 passes 10:29 to ReActivateChildRecords.
            Dim dteMarkersDeletedDate As Date = reactivateRecord.DeletedDate.AddMinutes(-1)
            reactivateRecord.DeletedDate = Constants.EmptyDateValue
            ' Writing the empty marker through the property also clears RecordIsDeleted on that
            ' instance, so the save stores the record as active.
            result = reactivateRecord.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ReActivateChildRecords(value, dteMarkersDeletedDate)

        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region 'Record CRUD Methods
#End Region 'Public Methods

#Region "Fetch Methods"

#Region "Strongly Typed Collection Fetch Methods"
    ''' <summary>
    ''' InwardsReceiptFileFormats passes a fresh FilterArguments, so only the constructor's default
    ''' deleted-date parameter applies, and no ORDER BY is given.
    ''' </summary>
    Public Function InwardsReceiptFileFormats() As IQueryable(Of InwardsReceiptFileFormat)

        Return Me.InwardsReceiptFileFormats(New FilterArguments)

    End Function
    Private Function InwardsReceiptFileFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardsReceiptFileFormat)

        Dim datData As DataTable
        Dim myObjectsList As New List(Of InwardsReceiptFileFormat)
        Dim myObject As InwardsReceiptFileFormat
        Dim selectSQL As String
        Dim orderBySql As String

        selectSQL = "SELECT  " &
                FieldNames.InwardsReceiptFileFormatId & ", " &
                FieldNames.InwardsReceiptFileFormatDescription & ", " &
                FieldNames.DeletedDate & ", " &
                FieldNames.CreatedDateTime & ", " &
                FieldNames.ConcurTimeStamp &
                " FROM " & TABLE_NAME
        orderBySql = String.Empty
        Using myDBCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDBCommand)
        End Using
        For Each myDataRow As DataRow In datData.Rows
            ' Each row gets its own object that shares this instance's system arguments and
            ' transaction, so the objects can be saved within the same transaction.
            myObject = New InwardsReceiptFileFormat(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            myObjectsList.Add(myObject)
        Next
        ' The list is copied into an array and wrapped by AsQueryable. Any later LINQ operators
        ' run in memory, not as SQL.
        Return myObjectsList.ToArray.AsQueryable
    End Function
#End Region 'Strongly Typed Collection Fetch Methods
#Region "Data Table Fetch Methods"
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' For WinForms and Web clients the provider returns the table. Locally only an empty
    ''' OptionalStringArgument is accepted, and in VB a Nothing string also matches the "" case. Any
    ''' other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim selectSQL As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                datTable = Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSQL = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause comes from the filter list, so default and caller filters both
                ' restrict the result before LIST_SQL_ORDER_BY sorts it.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDBCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSQL, whereSql, orderBySql, groupBySql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDBCommand)
                End Using
        End Select
        Return datTable
    End Function

    ''' <summary>
    ''' FetchListForComboControl with no arguments supplies a fresh FilterArguments, so the result
    ''' is limited only by the constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSQL As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' Combo data exposes only ID and Description, and orderBySql is assigned again
                ' below. The base overload gets the sort by description in ascending order.
                selectSQL = "SELECT  " &
                        TABLE_NAME & "." & FieldNames.InwardsReceiptFileFormatId & " As [ID], " &
                        TABLE_NAME & "." & FieldNames.InwardsReceiptFileFormatDescription & " AS [Description] FROM " & TABLE_NAME
                orderBySql = " ORDER BY " &
                        TABLE_NAME & "." & FieldNames.InwardsReceiptFileFormatDescription & " ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Merges built-in formats with custom formats for one import method into a single list.
    ''' Built-in ids are negated, so format 2 appears as ID -2 while custom format 5 stays 5. Both
    ''' the sign and IsCustomFileFormat tell the two kinds apart.
    ''' </summary>
    Public Function FetchListWithCustomFormats(ByVal deletedDate As DateTime, ByVal customFileFormatImportMethodId As Integer) As DataTable

        Dim datTable As DataTable
        Dim selectSQL As String = String.Empty

        Dim selectSqlDataphyll As String = String.Empty
        Dim fromClauseDataphyll As String = String.Empty

        Dim excludeDataphyllFileFormat = ""

        ' When integration is off, the built-in branch gets "AND InwardsReceiptFileFormatId <> 3",
        ' the Dataphyll enum value, so that format is not listed.
        If Not Registry.AppReg(mSysArgs).EnableDataphyllIntegration Then
            excludeDataphyllFileFormat = $"AND InwardsReceiptFileFormatId <> {CInt(InwardsReceiptFileFormatIndex.Dataphyll)}"
        End If

        ' Both branches keep only rows whose DeletedDate is later than the given date and whose id
        ' is positive. UNION ALL keeps every row from both tables, and the outer SELECT drops the
        ' DeletedDate and import-method columns.
        selectSQL = $"
            SELECT
                ID, [Description], IsCustomFileFormat
            FROM
                (
                    SELECT
                        InwardsReceiptFileFormatId * -1 AS ID,
                        InwardsReceiptFileFormatDescription AS [Description],
                        DeletedDate,
                        -1 AS CustomFileFormatImportMethodId,
                        0 AS IsCustomFileFormat
                    FROM
                        InwardsReceiptFileFormat
                    WHERE DeletedDate > @DeletedDate AND InwardsReceiptFileFormatId > 0 {excludeDataphyllFileFormat}
                    UNION ALL
                    SELECT
                        CustomFileFormatId AS ID,
                        CustomFileFormatDescription AS [Description],
                        DeletedDate,
                        CustomFileFormatImportMethodId,
                        1 AS IsCustomFileFormat
                    FROM
                        CustomFileFormat
                    WHERE DeletedDate > @DeletedDate AND CustomFileFormatImportMethodId = @CustomFileFormatImportMethodId AND CustomFileFormatId > 0
                ) AS t
            "

        Dim filterArgs As New InwardsReceiptFileFormat.FilterArguments
        filterArgs.Clear()
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDBCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL)
            ' The DeletedDate and CustomFileFormatImportMethodId parameters are added after
            ' CreateCommand, under the names the SQL uses. Each of them appears only in the WHERE
            ' clause of its own branch.
            mDb.AddInParameter(myDBCommand, "DeletedDate", DbType.DateTime, deletedDate)
            mDb.AddInParameter(myDBCommand, "CustomFileFormatImportMethodId", DbType.Int32, customFileFormatImportMethodId)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDBCommand)
        End Using
        Return datTable

    End Function
    ''' <summary>
    ''' Tests if the description value along with an optional FindMember value is unique in the table.
    ''' </summary>
    ''' <param name="datTable">The data table to search</param>
    ''' <param name="row">The data row containing the description and optional findmember value.  If the findmember value is not presented or a value is not provided, the constant FindMember is used</param>
    ''' <returns>True if unique</returns>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim sFields(0) As String
        sFields(0) = FieldNames.InwardsReceiptFileFormatDescription
        ' The description column name goes through GetMappedFieldNames before the check, so it
        ' matches the table's actual column name, for example an alias from a list query, and is
        ' not assumed to be the raw column name.
        sFields = GetMappedFieldNames(sFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

#Region "ClearFilterParameters"
#End Region 'ListAsDataTable()
#Region "Records Exists"
#End Region 'RecordExists
#End Region 'Data Table Fetch Methods
#Region "Object Fetch Methods"
#Region "Old Fetch Methods"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a fresh FilterArguments, so the default deleted-date
    ''' parameter still applies. Only an empty OptionalStringArgument is supported, and the rest
    ''' goes to the base FetchList with the caller's orderBySql.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim selectSQL As String
        Dim whereSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT " &
                        TABLE_NAME & "." & FieldNames.InwardsReceiptFileFormatId & " AS [ID], " &
                        TABLE_NAME & "." & FieldNames.InwardsReceiptFileFormatDescription & " AS [Description], " &
                        TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " &
                        TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                     " FROM " & TABLE_NAME & " "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, selectSQL, whereSql, orderBySql, groupBySql)
    End Function
    ''' <summary>
    ''' Local clients support no fetch names, so for them every call throws SystemException. Only
    ''' the provider path can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dsList As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                dsList = Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

        Return dsList
    End Function
    ''' <summary>
    ''' Locally every method name is rejected, with a message in errmsg and a False result. WinForms
    ''' and Web clients pass the call to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Dim success As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                success = Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        success = False
                End Select
        End Select
        Return success
    End Function
    ''' <summary>
    ''' This DataSet overload works the same way: the provider handles WinForms and Web, and locally
    ''' every fetch name fails with a message in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim success As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                success = Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        success = False
                End Select
        End Select
        Return success
    End Function
#End Region 'Old Fetch Methods
#End Region 'Object Fetch Methods
#Region "Strongly Typed List Fetch Methods"

    Public Function ListAsInwardsReceiptFileFormats() As List(Of InwardsReceiptFileFormat)

        ' ListAsInwardsReceiptFileFormats passes Nothing instead of a fresh FilterArguments, so
        ' unlike InwardsReceiptFileFormats it does not supply the constructor's default
        ' deleted-date parameter.
        Return Me.ListAsInwardsReceiptFileFormats(Nothing)

    End Function
    Private Function ListAsInwardsReceiptFileFormats(ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptFileFormat)

        Dim datData As DataTable
        Dim myObjectsList As New List(Of InwardsReceiptFileFormat)
        Dim myObject As InwardsReceiptFileFormat
        Dim selectSQL As String
        Dim orderBySql As String

        ' The columns and their order match FieldNames.OpenRecordSelect, which OpenRecordByDataRow
        ' receives for each row of the result.
        selectSQL = "SELECT  " &
                FieldNames.InwardsReceiptFileFormatId & ", " &
                FieldNames.InwardsReceiptFileFormatDescription & ", " &
                FieldNames.DeletedDate & ", " &
                FieldNames.CreatedDateTime & ", " &
                FieldNames.ConcurTimeStamp &
                " FROM " & TABLE_NAME
        orderBySql = String.Empty
        Using myDBCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            datData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDBCommand)
        End Using
        For Each myDataRow As DataRow In datData.Rows
            myObject = New InwardsReceiptFileFormat(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            myObjectsList.Add(myObject)
        Next
        Return myObjectsList
    End Function
#End Region 'Strongly Typed List Fetch Methods
#Region "Data Table FetchBy... Methods"
#Region "Single Key Fetch Methods"
    ''' <summary>
    ''' The "&gt;=" operator keeps rows whose DeletedDate is on or after the given value. The filter
    ''' is added to the constructor's default deleted-date parameter rather than replacing it.
    ''' </summary>
    Public Overloads Function InwardsReceiptFileFormatsByDeletedDate(ByVal value As DateTime) As IQueryable(Of InwardsReceiptFileFormat)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.InwardsReceiptFileFormats(filterArgs)

    End Function

    ''' <summary>
    ''' ListAsDataTableByDeletedDate uses the same "&gt;=" filter, but returns its result through
    ''' ListAsDataTable, so LIST_SQL's columns and the provider dispatch apply.
    ''' </summary>
    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' ListAsInwardsReceiptFileFormatsByDeletedDate passes a real FilterArguments, so unlike the
    ''' parameterless list it carries the default deleted-date parameter along with the "&gt;="
    ''' filter.
    ''' </summary>
    Public Overloads Function ListAsInwardsReceiptFileFormatsByDeletedDate(ByVal value As DateTime) As List(Of InwardsReceiptFileFormat)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsInwardsReceiptFileFormats(filterArgs)

    End Function
    ''' <summary>
    ''' FetchListForComboControlByDeletedDate applies the same "&gt;=" filter to the combo query, so
    ''' the result keeps only the ID and Description columns and is sorted by description.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' The cast to IFilterArguments selects the base RecordCount overload that takes a filter. It
    ''' returns a count instead of rows.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        Dim localFilterArgs As IFilterArguments

        filterArgs.DeletedDate(">=") = value
        localFilterArgs = DirectCast(filterArgs, IFilterArguments)
        Return Me.RecordCount(localFilterArgs)
    End Function
#End Region 'Single Key Fetch Methods
#End Region 'Data Table FetchBy... Methods
#End Region 'Fetch Methods

#Region "Constructors and Initialisation"
#Region "Constructors"
    ''' <summary>
    ''' Every constructor forwards to the base class, which is expected to call NewCommon, so the
    ''' settings there apply whichever overload is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region 'Constructors
#Region "Constructor Common"
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the delete messages, and UsesDeletedDate marks the table as
        ' soft-delete, in step with DeletedDate and the default filter parameter.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region 'Constructor Common
#End Region 'Constructors and Initialisation

#Region "Business Object Overrides Methods"
#Region "Record Data Creation methods"
    ''' <summary>
    ''' Generate the SELECT statement for opening a record but not including WHERE.
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>Select Clause for OpenRecord </remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list is the same for every call; the base code adds the WHERE clause from the
        ' filter arguments.
        Return FieldNames.OpenRecordSelect
    End Function
#End Region 'GetOpenRecordSQLSelectGet Functions
#Region "Data Manipulation Functions"
    ''' <summary>
    ''' Get or Set the Business Object's record via a Dictionary of key-value pairs
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter turns the current row into key-value pairs, so it reflects the row as it
            ' is now, including unsaved edits.
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            ' A Nothing row is created first, so RecordData can be assigned before AddNew or a
            ' load has run.
            If Me.mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, Me.mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are derived from the incoming data. A dictionary
            ' with key 0 becomes a new record on the next save, and any other key becomes an
            ' update against that key.
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(Me.mDataRow(FieldNames.InwardsReceiptFileFormatId)) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region 'Data Manipulation Functions
#End Region 'Business Object Overrides Methods
    ''' <summary>
    ''' mDataTableInit defines the table schema with one column per FieldNames entry. The defaults
    ''' give a new row key 0, description "" and the not-deleted marker, and CreatedDateTime has no
    ''' default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim dataColumn As DataColumn

            dataColumn = New DataColumn(FieldNames.InwardsReceiptFileFormatId, GetType(Integer)) _
                With {
                                    .DefaultValue = 0
                                }
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.InwardsReceiptFileFormatDescription, GetType(String)) _
                With {
                                   .DefaultValue = ""
                               }
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date)) _
                With {
                                   .DefaultValue = Constants.EmptyDateValue
                               }
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) _
                With {
                                   .DefaultValue = Nothing
                               }
            .Columns.Add(dataColumn)

        End With
    End Sub
#Region "Public FilterArguments Class"
    ''' <summary>
    ''' FilterArguments holds typed, table-qualified filter values. Each setter takes an optional
    ''' comparison operator that defaults to "=", and each getter returns a fixed default (0, "",
    ''' Date.MinValue or Nothing) when that filter is not set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"
        ''<summary>
        ''Default Constructor.  Call this constructor from derived type constructor to initialise the DeletedDate filter parameter
        ''</summary>
        Public Sub New()
            ' Each new instance starts with the default deleted-date parameter for this table.
            ' Calling ClearFilterParameters afterwards, as most callers here do, may change which
            ' filters remain.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptFileFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                ' An operator string can be given, as in Id("<>") = 5, which adds a condition that
                ' the key is not 5. ValidateRecordUsingDatabase uses this form to skip the
                ' record's own row.
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptFileFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptFileFormatDescription(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptFileFormatDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptFileFormatDescription, DbType.String, value, [arithOperator])
            End Set
        End Property

        Public Property DeletedDate(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, [arithOperator])
            End Set
        End Property

        ''' <summary>
        ''' The range setters pass both dates to the base SetDateRange instead of using a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, [arithOperator])
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional [arithOperator] As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' ConcurTimeStamp is filtered as binary. IsTimeStampCurrent sets it together with
                ' Id to check whether the stored stamp is unchanged.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, [arithOperator])
            End Set
        End Property

#End Region 'Properties
    End Class
#End Region 'FilterArguments Class
End Class
