' Maps one row of the [dbo].[SalesBoardLayout] table onto a business object whose state lives in a
' single DataRow, mDataRow, which every property reads and writes directly. Opening, saving,
' deleting, listing and generic operations first check mSysArgs.ClientType: rich and thin clients
' hand the whole call to mSysArgs.DalvaVanProvider, while other client types build SQL here and
' run it through Torvovia.Core.Data inside mDbTransaction. The nested FilterArguments class builds
' the criteria that lookups, counts, deletes and lists pass to the base class. FieldNames supplies
' the column list shared by OpenRecordSelect, InitDataRow and GetFieldNames. Saves use optimistic
' concurrency: the ConcurTimeStamp read with the row must still match the stored one, and each
' save reads back the new stamp and identity through output parameters.
#If Not REMOTINGCLIENT Then
Imports System.Linq
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
#End If

<System.Runtime.Serialization.DataContract()> _
Public Class SalesBoardLayout
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Column name of the description. It serves as DisplayMember, as the description's DataTable
    ''' column, as its SQL parameter name and as its filter key, so changing it renames all of these
    ''' together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SalesBoardLayoutDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so this text is what appears in delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Sales Board Layout"
    ''' <summary>
    ''' Schema-qualified table name returned by TableName and used as the table key of every filter
    ''' set in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SalesBoardLayout]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports a stale stamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code asking for filters gets one that
    ''' already carries the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New SalesBoardLayout.FilterArguments()
    End Function

#Region " Public Class Properties "

    ''' <summary>
    ''' Translates a property, given as reflection MemberInfo, into the column name used in filter
    ''' expressions. ID maps to SalesBoardLayoutId and every other supported property maps to a
    ''' column of the same name. Example: a member named "ID" gives "SalesBoardLayoutId", while
    ''' "UniqueDescription" reaches Case Else and throws NotSupportedException. A new property must
    ''' be added here before it can be used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Dim propertyName As String = m.Name
        Dim fieldName As String

        Select Case propertyName
            Case "ID"
                fieldName = "SalesBoardLayoutId"
            Case "SalesBoardLayoutCode"
                fieldName = "SalesBoardLayoutCode"
            Case "SalesBoardLayoutDescription"
                fieldName = "SalesBoardLayoutDescription"
            Case "SalesBoardLayoutString"
                fieldName = "SalesBoardLayoutString"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "SalesBoardLayoutFilterArgs"
                fieldName = "SalesBoardLayoutFilterArgs"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select

        Return fieldName

    End Function
#End Region

#Region "Interface Properties"

    ''' <summary>
    ''' Returns False, so generic UI built by the base framework is switched off for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so bound lists and debug output show the record's code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built from SalesBoardLayoutCode alone. Example: a record with code "MAIN" gives "MAIN".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(SalesBoardLayoutCode)
            Return sb.ToString()

        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the member the base class uses to find a record.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "SalesBoardLayoutCode"
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so list controls bind the
    ''' id as the value and DisplayMember's description as the text.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SalesBoardLayoutId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SalesBoardLayoutId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The getter returns 0 when the column holds DBNull, so an unsaved record reports the same "no
    ''' id" value that OpenRecord and DeleteRecord test for. The setter stores DBNull for both
    ''' Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("SalesBoardLayoutId")) Then
                Return 0
            End If
            Return mDataRow.Item("SalesBoardLayoutId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("SalesBoardLayoutId") = DBNull.Value
            Else
                mDataRow.Item("SalesBoardLayoutId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) and Required drive data-annotation validation. The setter trims, so " A1 "
    ''' is stored as "A1".
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "SalesBoardLayoutCode"), System.ComponentModel.DisplayName("Code"), System.ComponentModel.DataAnnotations.StringLength(50), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property SalesBoardLayoutCode() As String
        Get
            ' CStr would throw on a DBNull value. The empty-string column default set in
            ' mDataTableInit keeps a freshly created row readable.
            Return CStr(mDataRow.Item("SalesBoardLayoutCode"))
        End Get
        Set(ByVal value As String)
            mDataRow.Item("SalesBoardLayoutCode") = Trim(value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "SalesBoardLayoutDescription"), System.ComponentModel.DisplayName("Description"), System.ComponentModel.DataAnnotations.StringLength(50), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property SalesBoardLayoutDescription() As String
        Get
            ' Reads and writes through DISPLAY_FIELDNAME, so the column name stays in step with
            ' DisplayMember.
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Has no length or Required attribute, and ValidateRecord does not check it, so an empty
    ''' string is accepted on save.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "SalesBoardLayoutString"), System.ComponentModel.DisplayName("String"), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)> _
    Public Property SalesBoardLayoutString() As String
        Get
            Return CStr(mDataRow.Item("SalesBoardLayoutString"))
        End Get
        Set(ByVal value As String)
            mDataRow.Item("SalesBoardLayoutString") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Displayed as dd/MM/yy. The stored value doubles as the soft-delete marker: any value other
    ''' than Constants.EmptyDateValue means deleted.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "DeletedDate"), _
       System.ComponentModel.DisplayName("Deleted Date"), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A default Date (CDate(Nothing)) is replaced by the sentinel, so "not deleted" is
            ' always stored as the same value. Example: setting Nothing stores EmptyDateValue and
            ' leaves RecordIsDeleted False, while setting today's date makes it True.
            If value = CDate(Nothing) Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            '* Track IsDeleted property.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. The INSERT and UPDATE statements built below do not include this column, so
    ''' SaveRecord does not write the value that AddNew puts in the row.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "CreatedDateTime"), System.ComponentModel.DisplayName("Created Date Time"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns the default Date instead of throwing when no creation time has been loaded.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            End If
            Return CDate(mDataRow.Item("CreatedDateTime"))
        End Get
    End Property

    ''' <summary>
    ''' UIHint HiddenInput keeps the stamp in web forms so it travels back with the post. The stamp
    ''' read when the record was opened must reach SaveRecord unchanged, or the concurrency checks
    ''' will reject the update.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "ConcurTimeStamp"), System.ComponentModel.DisplayName("Concur Time Stamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a DBNull stamp, for example on a row that has not been saved
            ' yet.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed like the other text columns; the multiline hint only affects the editor used.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesBoardLayout]", "SalesBoardLayoutFilterArgs"), System.ComponentModel.DisplayName("Filter Args"), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)> _
    Public Property SalesBoardLayoutFilterArgs() As String
        Get
            Return CStr(mDataRow.Item("SalesBoardLayoutFilterArgs"))
        End Get
        Set(ByVal value As String)
            mDataRow.Item("SalesBoardLayoutFilterArgs") = Trim(value)
        End Set
    End Property

#End Region

#Region " Data Control Methods "

    ''' <summary>
    ''' AddNew
    ''' </summary>
    ''' <remarks>
    ''' Adds a new record.
    ''' Postconditions:	"IsNew" property must be set to "True" when a new record has been added.
    ''' </remarks>
    Public Overrides Sub AddNew()

        '* Set base class properties.
        mbIsNew = True
        ' OldId is reset so that, after the save, the insert path assigns the new identity and
        ' OldId picks it up.
        OldId = 0
        ' A new record starts undeleted; the DeletedDate sentinel set below keeps the row value
        ' consistent with this flag.
        RecordIsDeleted = False

        '* Set to nothing to re-create the Data Row object.
        mDataRow = CreateDataRow()
        '* Update default data.
        mDataRow.Item("CreatedDateTime") = Date.Now
        ' The sentinel marks the new row as not deleted. Leaving the column default alone would
        ' also work only as long as mDataTableInit keeps the same default.
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clone
    ''' </summary>
    ''' <remarks>
    ''' Clones the current record.
    ''' Postconditions:	"IsNew" property must be set to "True" when a new record has been added.
    ''' </remarks>
    Public Overrides Sub Clone()

        '* Set base class properties.
        mbIsNew = True
        ' All other column values are kept, including the code. Saving a clone without changing
        ' its code fails ValidateRecordUsingDatabase: the clone's ID is 0, so the "Id <> 0" filter
        ' still counts the original record that holds the same code.
        OldId = 0

        '* Clear key data.
        mDataRow.Item("SalesBoardLayoutId") = 0 '* Ensure a new save ID is created.

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        ' Delegates to the base class, which evaluates the filter against the table.
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Looks up a record by identity value. DBNull returns False without querying. Any other value
    ''' goes through CInt, so Nothing becomes 0 and a non-numeric string throws
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' InitDataRow
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A temporary instance, sharing this object's system arguments and transaction, supplies a
        ' fresh row carrying the column defaults from mDataTableInit. The base overload uses it,
        ' with the FieldNames column list, to initialise the caller's row.
        Dim tempDte As New BusinessObjects.SalesBoardLayout(mSysArgs, mDbTransaction)
        Dim dataRowDef As DataRow = tempDte.mDataTable.NewRow
        Me.InitDataRow(dataRow, dataRowDef, BusinessObjects.SalesBoardLayout.FieldNames.ToArray())

    End Sub

    Public Function GetIdByCode(value As String) As Integer

        ' Looks up the identity for a code through the generic base method, typed as Integer to
        ' match the SalesBoardLayoutId column.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns every column once, in table order, from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return SalesBoardLayout.FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' Opens the record with the given identity. An id of 0 returns an error result without
    ''' querying. Because CInt is applied, Nothing also counts as 0, and a string such as "12" opens
    ''' record 12.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ErrorMessage, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        ' Delegates to the base class, which loads the matching row into mDataRow.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens the record whose code equals the argument exactly, using the same path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordBySalesBoardLayoutCode(salesBoardLayoutCode As String) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SalesBoardLayoutCode("=") = salesBoardLayoutCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="salesBoardLayoutCode"></param>
    ''' <returns>
    ''' Returns true if the record exists, otherwise false if it doesnt exist or a deleted record exists.
    ''' </returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForSalesBoardLayoutCode(salesBoardLayoutCode As String) As Boolean

        ' Uses the same exact-code filter as OpenRecordBySalesBoardLayoutCode, but only tests for
        ' existence.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SalesBoardLayoutCode("=") = salesBoardLayoutCode
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' SaveRecord
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        ' Delegates to the base implementation.
        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' Saves the current row. Rich and thin clients go straight to the data provider. Other clients
    ''' validate, check for changes, run an INSERT or UPDATE, then copy back the new identity and
    ''' stamp, write the audit entry, accept the row changes and optionally broadcast. The returned
    ''' result carries validation errors, a concurrency status, or the exception that stopped the
    ''' save.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As Torvovia.Interfaces.IMethodResult
        ' Captured before the save, because mbIsNew is cleared after a successful insert and the
        ' audit and broadcast must still report eNew for that record.
        Dim broadCastAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction = If(mbIsNew, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eNew, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eUpdate)
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        '* This function must return a "methodResult" object.
        methodResult = New Torvovia.Core.MethodResult()

        ' The provider path skips the local validation below; the provider fills ErrorMessage
        ' itself, and events are broadcast only when it succeeds.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Dim tempMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tempMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(broadCastAction, ID)
                    End If
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK
                Else
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eErrorMessageDataProvider
                End If
                Return tempMethodResult

        End Select


        ' Cleared on every local save so that a flag left by an earlier concurrency failure does
        ' not linger.
        ReOpenRequired = False '* Reset the ReOpen required flag.
        '* Validate the record data using the BusinessObject functional specifications.
        errors = ValidateRecord()
        '* Check for additional errors that are specific to the deployment database.
        ValidateRecordUsingDatabase(errors) '* Uses the two level access functionality.

        ' Validation errors are tested before HasChanges, so an unchanged record that breaks a
        ' rule still reports the errors rather than a silent OK.
        If (errors.Count > 0) Then

            '** Validation errors exist, cannot save.
            methodResult = New Torvovia.Core.MethodResult(errors)

        ElseIf Not HasChanges() Then

            '** Nothing to save.
            methodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)

        Else

            Try

                ' mbIsNew serves both to choose the statement and to set the stamp parameter
                ' direction, so the two always agree on this path.
                Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                ' An update matches no row when another user has changed the stamp since this row
                ' was read. The method then returns a concurrency result with ReOpenRequired set,
                ' and skips AcceptChanges, so the row keeps its pending edits.
                If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then

                    '* The Ole Provider will not throw errors (it just rolls back, 
                    'so this is a fail safe so we dont think we saved it sucessfully when we did not.
                    ReOpenRequired = True
                    '* This error message is suitable to display to the user.
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eErrorMessageConcurrency)

                End If

                If mbIsNew Then
                    ' SCOPE_IDENTITY from the insert batch arrives in the ReturnId output
                    ' parameter and becomes the record's id.
                    mDataRow.Item("SalesBoardLayoutId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If

                If "ConcurTimeStamp".Length > 0 Then
                    ' The stamp is replaced by the one now stored in the database, so the next
                    ' UPDATE's WHERE clause matches this row.
                    mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                End If

                ' Writes the audit entry with the eNew or eUpdate action captured before the save.
                SaveRecordAudit(broadCastAction)

                '* Accepts changes made to the record.
                mDataRow.AcceptChanges()

                If broadCastEvents Then Broadcast(broadCastAction, ID)

                ' OldId feeds the WhereId parameter of the next UPDATE and the IsTimeStampCurrent
                ' filter, so it must be set after the identity has been copied in.
                OldId = ID

                '* The record is now an existing record.
                mbIsNew = False

                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK

            Catch ex As Exception

                ' Any exception becomes an error result. mbIsNew is still True for a failed insert
                ' and the row changes are not accepted, so a retry attempts the same statement
                ' again.
                methodResult = New Torvovia.Core.MethodResult("Error Saving Sales Board Layout", ex)

            End Try

            Return methodResult

        End If

        Return methodResult

    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Rich and thin clients hand everything to the provider.
    ''' Otherwise, the first loop adds and saves records with events suppressed, and the second loop
    ''' force-deletes the record for each unchecked id. The first non-OK result is returned at once,
    ''' leaving changes made by earlier passes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Dim tempMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, tempMethodResult.ErrorMessage) Then
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK
                Else
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eErrorMessageDataProvider
                End If
                Return tempMethodResult

        End Select


        Dim tempId As Integer = CInt(parentId)

        Dim filterArgs As New FilterArguments()

        With filterArgs

            '* Create new items.
            Dim i As Integer
            ' Runs once for each element of checkedValues; an empty array skips the loop.
            For i = 0 To checkedValues.Length - 1
                '* use the parameter args to perform the SQL Functions as usual.
                Dim checkedId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters() ' Emptys current filter values
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim methodResult As Torvovia.Interfaces.IMethodResult
                    ' Passing False suppresses broadcasts for each record saved by the list
                    ' operation.
                    methodResult = SaveRecord(False) ' override with false to not raise events
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
                        Return methodResult
                    End If
                End If
            Next

            '* Remove values that no longer exist.
            For i = 0 To unCheckedValues.Length - 1
                '* use the parameter args to perform the SQL Functions as usual.
                Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                ' The filter now holds only the unchecked id, so RecordExists and the delete below
                ' both target that single record.
                .Id("=") = unCheckedId
                If RecordExists(filterArgs) Then
                    '* Enforced
                    EnforceDelete = True
                    Dim methodResult As Torvovia.Interfaces.IMethodResult
                    methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
                        Return methodResult
                    End If
                End If

            Next

        End With

        ' Reached only when neither loop returned early; with two empty arrays the method returns
        ' OK without touching the database.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)

    End Function

#Region " Saving Record "

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Delegates to the base class, which decides whether the row holds unsaved changes.
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, while the stamp parameter direction follows bIsInsert.
    ''' Callers must pass bIsInsert equal to mbIsNew, as SaveRecord does, so the INSERT gets an
    ''' output-only stamp and the UPDATE gets an input-output stamp.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            '* Create the insert command.
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            '* Create the update command.
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        '* Add parameters specific for this class.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        '* Returns the Database command object, with parameters assigned.
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sbSql As New StringBuilder()
        sbSql.Append("INSERT INTO [dbo].[SalesBoardLayout](")
        sbSql.Append("SalesBoardLayoutCode")
        sbSql.Append(", SalesBoardLayoutDescription")
        sbSql.Append(", SalesBoardLayoutString")
        sbSql.Append(", DeletedDate")
        sbSql.Append(", SalesBoardLayoutFilterArgs")
        sbSql.Append(") VALUES(")
        sbSql.Append(" @SalesBoardLayoutCode")
        sbSql.Append(", @SalesBoardLayoutDescription")
        sbSql.Append(", @SalesBoardLayoutString")
        sbSql.Append(", @DeletedDate")
        sbSql.Append(", @SalesBoardLayoutFilterArgs")
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesBoardLayout] WHERE SalesBoardLayoutId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSql.ToString())

    End Function

    ''' <summary>
    ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches both
    ''' OldId and the stamp read earlier, so a row changed by someone else is not updated and the
    ''' affected-row count is 0. The following SELECT reloads the stamp into the output parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sbSql As New StringBuilder()
        sbSql.Append("UPDATE [dbo].[SalesBoardLayout] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE SalesBoardLayoutId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesBoardLayout] WHERE SalesBoardLayoutId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString())
        ' Uses OldId, not the current ID, so the row is located by the identity it was loaded or
        ' last saved under.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both the INSERT and UPDATE statements. The cast
    ''' to SqlClient.SqlCommand means this method works only with a SQL Server command object.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SalesBoardLayoutCode", DbType.String, SalesBoardLayoutCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, SalesBoardLayoutDescription)
        myDb.AddInParameter(myDbCommand, "SalesBoardLayoutString", DbType.String, SalesBoardLayoutString)
        ' DeletedDate is sent as is, including the sentinel value that marks an undeleted row.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SalesBoardLayoutFilterArgs", DbType.String, SalesBoardLayoutFilterArgs)
        With CType(myDbCommand, SqlClient.SqlCommand)
            Dim sqlParameter As SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                sqlParameter.Direction = ParameterDirection.Output
            Else
                ' On update the old stamp goes in for the WHERE match, and the SELECT in the same
                ' batch writes the new stamp back to this parameter.
                sqlParameter.Direction = ParameterDirection.InputOutput
                sqlParameter.Value = ConcurTimeStamp
            End If
        End With
        ' Receives SCOPE_IDENTITY on insert and WhereId on update; SaveRecord reads it only for
        ' new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

    ''' <summary>
    ''' Checks the two mandatory text fields. Because the setters trim, a value of "   " is stored
    ''' as "" and is caught here like an empty string.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(Me.SalesBoardLayoutCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("SalesBoardLayoutCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.SalesBoardLayoutDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this record by ID. Example: editing record 7
    ''' with code "A" while record 9 also has code "A" gives a count of 1 and a uniqueness error.
    ''' The stale-stamp check here reports a concurrency conflict before the UPDATE runs; the
    ''' zero-row test in SaveRecord covers a change made between the two.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SalesBoardLayoutCode("=") = Me.SalesBoardLayoutCode
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("SalesBoardLayoutCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
#End Region

#Region " Concurrency "

    ''' <summary>
    ''' Builds a filter on OldId and the stamp held in the row, and lets the base overload check
    ''' whether the stored row still carries that stamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Deleting Data "

    ''' <summary>
    ''' value.Equals(0) is True only for a boxed Integer 0; a Long 0 or the string "0" passes this
    ''' guard, and Nothing throws NullReferenceException. The local path opens the record, runs
    ''' DeleteRecordOK, deletes the children, then runs the delete command for the id, marks the
    ''' record deleted, audits it and optionally broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim tempMethodResult As Torvovia.Interfaces.IMethodResult

        '* We only want to work with an identifier. Not object rows here.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ErrorMessage, "Unable to delete " & ClassNameAsWords & " & record where SalesBoardLayoutId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDelete, value)
                    End If
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eErrorMessageDataProvider
                End If
                Return methodResult
        End Select


        Try

            '* Does the record exist before we try and delete it.
            tempMethodResult = OpenRecord(value)

            ' When EnforceDelete is off and the record's DeletedDate is already before the server
            ' date, the method returns OK without running any delete.
            If tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                ' already deleted.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)
            End If

            If tempMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
                Return tempMethodResult
            End If


            ' Always passes True for ignoreWarnings, so only errors from that check stop the
            ' delete here.
            tempMethodResult = Me.DeleteRecordOK(value, True)
            If tempMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
                Return tempMethodResult
            End If


            ' Children are deleted before the main record.
            tempMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If tempMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
                Return tempMethodResult
            End If

            '* Delete main table record.
            Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                ' The delete command targets only the identity passed in.
                .Id("=") = CInt(value)
            End With


            '* Create the UPDATE DbCommand.
            Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Set after the command runs, so the audit entry and any later checks see this record
            ' as deleted.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                ' The broadcast carries the id that was passed in, as does the rich/thin path above.
                Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDelete, value)
            End If

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)

        Catch ex As Exception

            If TypeOf ex Is SqlClient.SqlException Then
                ' Only a SqlException with this exact Number gets the foreign-key message.
                ' Every other failure is reported with the generic text plus ex.Message.
                If (CType(ex, SqlClient.SqlException).Number = 547) Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New Torvovia.Core.MethodResult("Error Deleting 'Sales Board Layout' Record: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Errors always block. With ignoreWarnings, a fresh OK
    ''' result is returned. Warnings without ignoreWarnings return the result still marked
    ''' ErrorMessage, which stops the caller. Otherwise the result is switched to OK. Outside the
    ''' rich and thin path, no checks fill either message here.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim tempMethodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ErrorMessage)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, tempMethodResult.ErrorMessage, tempMethodResult.WarningMessage, ignoreWarnings) Then
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK
                Else
                    tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ErrorMessage
                End If
                Return tempMethodResult
        End Select


        Dim userName As String = ClassNameAsWords

        '* Check for errors.
        If Len(tempMethodResult.ErrorMessage) > 0 Then
            '* Can't delete the record due to errors.

            Return tempMethodResult

        ElseIf ignoreWarnings Then

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)

        ElseIf Len(tempMethodResult.WarningMessage) > 0 Then

            Return tempMethodResult

        Else
            tempMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK

            Return tempMethodResult
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The base overload does the work, using a new instance built from mSysArgs alone.
        Return DeleteRecordsByIds(New BusinessObjects.SalesBoardLayout(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a default FilterArguments, which carries only the DeletedDate parameter added by its
    ''' constructor, as the delete criteria.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' This table has no child records to delete, so OK is returned.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim tempMethodResult As Torvovia.Interfaces.IMethodResult

        Try

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK)

        Catch ex As Exception

            Return New Torvovia.Core.MethodResult("Error deleting child records for Sales Board Layout", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filters As New BusinessObjects.SalesBoardLayout.FilterArguments()

        If EnforceDelete Then

            filters.ClearFilterParameters()

        End If

        Return filters

    End Function
#End Region

#Region " ReActivating Deleted Data "

    ''' <summary>
    ''' Reactivates a soft-deleted record through a separate instance, so this object's own row is
    ''' left untouched. A failed open or save throws InvalidOperationException carrying the result's
    ''' error message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then

            Exit Sub

        End If
        Dim tempThis As New BusinessObjects.SalesBoardLayout(mSysArgs, mDbTransaction)
        Dim tempMethodResult As Torvovia.Interfaces.IMethodResult = tempThis.OpenRecord(value)

        If tempMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
            Throw New InvalidOperationException(tempMethodResult.ErrorMessage)
        End If
        ' The child cut-off is one minute before the parent's deletion time. Example: a record
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim deleteDate As Date = tempThis.DeletedDate.AddMinutes(-1)
        ' Resetting to the sentinel through the property setter also clears RecordIsDeleted on the
        ' temporary instance.
        tempThis.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        tempMethodResult = tempThis.SaveRecord()
        If tempMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.eOK Then
            Throw New InvalidOperationException(tempMethodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, deleteDate)
    End Sub

    ''' <summary>
    ''' The table has no child records, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region " Fetching Data "

    ''' <summary>
    ''' Uses a default FilterArguments, so the default DeletedDate parameter applies to the query.
    ''' </summary>
    Public Function SalesBoardLayouts() As IQueryable(Of BusinessObjects.SalesBoardLayout)

        Return SalesBoardLayouts(New BusinessObjects.SalesBoardLayout.FilterArguments())

    End Function


    ''' <summary>
    ''' Every matching row is loaded into its own SalesBoardLayout that shares this object's system
    ''' arguments and transaction. The array is then wrapped with AsQueryable, so further LINQ
    ''' operators run in memory rather than in SQL. With an empty ORDER BY, rows arrive in whatever
    ''' order the database returns them.
    ''' </summary>
    Private Function SalesBoardLayouts(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of BusinessObjects.SalesBoardLayout)

        Dim tempObject As BusinessObjects.SalesBoardLayout
        Dim objectTable As DataTable
        Dim objects As New List(Of BusinessObjects.SalesBoardLayout)()

        Dim sqlFrom As String = "SELECT  SalesBoardLayoutId, SalesBoardLayoutCode, SalesBoardLayoutDescription, SalesBoardLayoutString, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesBoardLayoutFilterArgs FROM [dbo].[SalesBoardLayout]"
        Dim sqlOrderBy As String = String.Empty

        '* Create the SELECT DbCommand.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlOrderBy)
            objectTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dRow As DataRow In objectTable.Rows
            tempObject = New BusinessObjects.SalesBoardLayout(mSysArgs, mDbTransaction)
            tempObject.OpenRecordByDataRow(dRow)
            objects.Add(tempObject)
        Next

        Return objects.ToArray.AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        ' Uses a default filter, including the default DeletedDate parameter.
        Return ListAsDataTable(New BusinessObjects.SalesBoardLayout.FilterArguments())

    End Function

    ''' <summary>
    ''' Rich and thin clients get the provider's table. Otherwise the query uses LIST_SQL ordered by
    ''' description, with a WHERE clause built from the filter. In VB, Nothing compares equal to "",
    ''' so a missing OptionalStringArgument takes the supported branch, and any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim fieldList As String
        Dim orderBySql As String

        Dim tempCustomSearch As String = filterArgs.OptionalStringArgument
        If tempCustomSearch = "" Then

            fieldList = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY

        Else

            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End If

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim groupBySql As String = ""

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fieldList, whereSql, orderBySql, groupBySql)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    ''' <summary>
    ''' Columns are aliased to display headers containing spaces, so consumers of ListAsDataTable
    ''' must read them by these aliases.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesBoardLayoutId, SalesBoardLayoutCode As [Sales Board Layout Code], SalesBoardLayoutDescription As [Sales Board Layout Description] FROM [dbo].[SalesBoardLayout]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SalesBoardLayoutDescription"
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New BusinessObjects.SalesBoardLayout.FilterArguments())
    End Function

    ''' <summary>
    ''' Produces an ID/Code pair ordered by code for combo boxes. This path has no provider branch,
    ''' so every client type builds the SQL locally. A non-empty OptionalStringArgument throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim tempCustomSearch As String = filterArgs.OptionalStringArgument
        Dim selectSql As String
        Dim orderBy As String
        Dim groupBySql As String

        If tempCustomSearch = "" Then
            groupBySql = ""
            orderBy = ""

            selectSql = "SELECT  [dbo].[SalesBoardLayout].SalesBoardLayoutId As [ID], [dbo].[SalesBoardLayout].SalesBoardLayoutCode AS [Code] FROM [dbo].[SalesBoardLayout]"
            orderBy = " ORDER BY [dbo].[SalesBoardLayout].SalesBoardLayoutCode ASC"

        Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End If

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, sqlWhere, orderBy, groupBySql)

    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within an in-memory DataTable. The code column name
    ''' goes through GetMappedFieldNames first, so tables using mapped column names are compared on
    ''' the right column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        '* Test for Unique Index
        Dim fields As String() = New String() {"SalesBoardLayoutCode"}

        '* Get any field name mappings.
        fields = GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY is passed through to the two-argument overload.
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default one. The column list aliases each field to a
    ''' display header, and the caller's orderBySql is passed through unchanged. A custom search
    ''' string throws NotImplementedException, as in the other list methods.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New BusinessObjects.SalesBoardLayout.FilterArguments()
        End If

        Dim fieldList As String
        Dim groupBySql As String

        Dim tempCustomSearch As String = filterArgs.OptionalStringArgument
        If tempCustomSearch = "" Then
            fieldList = "SELECT [dbo].[SalesBoardLayout].SalesBoardLayoutId AS [ID], [dbo].[SalesBoardLayout].SalesBoardLayoutCode AS [Code], [dbo].[SalesBoardLayout].SalesBoardLayoutDescription AS [Description], [dbo].[SalesBoardLayout].DeletedDate AS [Deleted Date], [dbo].[SalesBoardLayout].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SalesBoardLayout] "
            groupBySql = ""

        Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End If

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, fieldList, sqlWhere, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Only rich and thin clients can fetch a DataSet, through the provider. Every other client
    ''' type throws NotImplementedException naming the fetch and this type, because no fetch names
    ''' are defined locally.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Outside the rich and thin path no method names are supported, so the method returns False
    ''' with errmsg naming the method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Like the string overload, this returns False with errMsg set whenever the call is not passed
    ''' to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eRichClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.eThinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsSalesBoardLayouts() As List(Of BusinessObjects.SalesBoardLayout)
        ' Unlike SalesBoardLayouts(), no FilterArguments is created, so this class supplies no
        ' default DeletedDate parameter to the query.
        Return ListAsSalesBoardLayouts(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as SalesBoardLayouts, but returns the List itself rather than a queryable
    ''' array.
    ''' </summary>
    Private Function ListAsSalesBoardLayouts(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of BusinessObjects.SalesBoardLayout)

        Dim tempObject As BusinessObjects.SalesBoardLayout
        Dim objectTable As DataTable
        Dim objects As New List(Of BusinessObjects.SalesBoardLayout)()

        Dim sqlFrom As String = "SELECT  SalesBoardLayoutId, SalesBoardLayoutCode, SalesBoardLayoutDescription, SalesBoardLayoutString, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesBoardLayoutFilterArgs FROM [dbo].[SalesBoardLayout]"
        Dim sqlOrderBy As String = String.Empty

        '* Create the SELECT DbCommand.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlOrderBy)
            objectTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dRow As DataRow In objectTable.Rows
            tempObject = New BusinessObjects.SalesBoardLayout(mSysArgs, mDbTransaction)
            tempObject.OpenRecordByDataRow(dRow)
            objects.Add(tempObject)
        Next

        Return objects

    End Function

    ''' <summary>
    ''' The base call selects only the columns named in propertyList, then each row is loaded into
    ''' its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsSalesBoardLayoutsWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of BusinessObjects.SalesBoardLayout)

        Dim tempObject As BusinessObjects.SalesBoardLayout
        Dim objectTable As DataTable

        objectTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim objects As New List(Of BusinessObjects.SalesBoardLayout)()
        For Each dRow As DataRow In objectTable.Rows
            tempObject = New BusinessObjects.SalesBoardLayout(mSysArgs, mDbTransaction)
            tempObject.OpenRecordByDataRow(dRow)
            objects.Add(tempObject)
        Next
        Return objects

    End Function
#End Region

#Region " Shortcut to fetching by common fields "  

    ''' <summary>
    ''' Selects rows whose DeletedDate is on or after the given date. Example: passing the start of
    ''' today returns records deleted today or later.
    ''' </summary>
    Public Function SalesBoardLayoutsByDeletedDate(value As Date) As IQueryable(Of BusinessObjects.SalesBoardLayout)
        '* return a typed table for the given Id and field values.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return SalesBoardLayouts(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= filter as SalesBoardLayoutsByDeletedDate, returned as the LIST_SQL
    ''' table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        '* return a typed table for the given Id and field values.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsSalesBoardLayoutsByDeletedDate(value As Date) As List(Of BusinessObjects.SalesBoardLayout)
        '* return a typed table for the given Id and field values.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsSalesBoardLayouts(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as the ID/Code combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        '* return a typed table for the given Id and field values.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returning only the number of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        '* return a typed table for the given Id and field values.
        Dim filterArgs As New BusinessObjects.SalesBoardLayout.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Custom functionality Code "

#End Region

#Region "Class contruction & Destruction"

    ''' <summary>
    ''' Every constructor routes through the base class, which is expected to call NewCommon, where
    ''' this class's settings are applied.
    ''' </summary>
    Public Sub New()
        '* Must be called.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        '* Must be called.
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        '* Must be called.
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Used by the temporary instances in this class, so that their reads and writes share this
    ''' object's transaction.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        '* Must be called before the record is read into the object.
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region " Class Overrides "

    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)

        ' The base runs first, and the two settings below override whatever defaults it sets.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        '* Determines if this table holds historical rows.
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The base class opens records with this column list, which matches FieldNames and
        ' mDataTableInit column for column.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter copies a dictionary into the row,
    ''' creating it first if needed, and then rebuilds the state that the rest of the class depends
    ''' on. Example: an incoming SalesBoardLayoutId of 12 sets OldId to 12 and mbIsNew to False,
    ''' while an id of 0 makes the next save an INSERT.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the loaded id, so a later UPDATE and the stamp check target this
            ' record.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("SalesBoardLayoutId")) = 0)
            ' Derived from the loaded DeletedDate, so the flag always agrees with the row.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set

    End Property


    ''' <summary>
    ''' Column defaults keep the getters safe on new rows. Id 0 matches the "no id" tests, empty
    ''' strings keep CStr from meeting DBNull, and DeletedDate starts at the sentinel.
    ''' CreatedDateTime has no default, so it stays DBNull until AddNew sets it, which its getter
    ''' handles. Column names must match FieldNames and the SQL in this class.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Dim tempColumn As System.Data.DataColumn

        mDataTable = New DataTable()
        With mDataTable

            '* Note: Oracle expects the first column to be the "ID" columns.
            tempColumn = New DataColumn("SalesBoardLayoutId", GetType(Integer))
            tempColumn.DefaultValue = 0
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("SalesBoardLayoutCode", GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("SalesBoardLayoutString", GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("DeletedDate", GetType(DateTime))
            tempColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            tempColumn.DefaultValue = Nothing
            .Columns.Add(tempColumn)
            tempColumn = New DataColumn("SalesBoardLayoutFilterArgs", GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)

        End With
    End Sub

#End Region

    ''' <summary>
    ''' Shadows hides any member named FilterArguments in the base business class. Each property is
    ''' an indexed filter keyed by TABLE_NAME and a column. The index argument is the comparison
    ''' operator, so .Id("&lt;&gt;") = 5 adds "not equal to 5". The getters ignore the operator and
    ''' return the stored value, or the given default when no filter is set.
    ''' </summary>
    Public Shadows Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Field Filters"

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutId", 0)
            End Get
            Set(value As Integer)
                SetFilter(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesBoardLayoutCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutCode", "")
            End Get
            Set(value As String)
                SetFilter(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SalesBoardLayoutDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(SalesBoardLayout.TABLE_NAME, SalesBoardLayout.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(SalesBoardLayout.TABLE_NAME, SalesBoardLayout.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SalesBoardLayoutString(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutString", "")
            End Get
            Set(value As String)
                SetFilter(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutString", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SalesBoardLayout.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(SalesBoardLayout.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of a DeletedDate range in one call through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(SalesBoardLayout.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SalesBoardLayout.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(SalesBoardLayout.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper for the creation time.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(SalesBoardLayout.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(SalesBoardLayout.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                ' Stamp filters compare binary values; IsTimeStampCurrent pairs this with an Id
                ' filter.
                SetFilter(SalesBoardLayout.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property SalesBoardLayoutFilterArgs(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutFilterArgs", "")
            End Get
            Set(value As String)
                SetFilter(SalesBoardLayout.TABLE_NAME, "SalesBoardLayoutFilterArgs", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region "DefaultConstructor"

        ''' <summary>
        ''' Every FilterArguments built in this class starts with the base's default DeletedDate
        ''' parameter, added here using the column name from FieldNames.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(SalesBoardLayout.TABLE_NAME, SalesBoardLayout.FieldNames.DeletedDate)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Column-name constants. Id and SalesBoardLayoutId name the same column, so code can use
    ''' either.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SalesBoardLayoutId"
        Public Const SalesBoardLayoutId As String = "SalesBoardLayoutId"
        Public Const SalesBoardLayoutCode As String = "SalesBoardLayoutCode"
        Public Const SalesBoardLayoutDescription As String = DISPLAY_FIELDNAME
        Public Const SalesBoardLayoutString As String = "SalesBoardLayoutString"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SalesBoardLayoutFilterArgs As String = "SalesBoardLayoutFilterArgs"
        ''' <summary>
        ''' The same column list used by the SELECT in SalesBoardLayouts and
        ''' ListAsSalesBoardLayouts, returned to the base by GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  SalesBoardLayoutId, SalesBoardLayoutCode, SalesBoardLayoutDescription, SalesBoardLayoutString, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesBoardLayoutFilterArgs FROM [dbo].[SalesBoardLayout]"
        Public Shared Function ToArray() As String()

            ' Lists each column once, omitting the Id alias, in the same order as mDataTableInit
            ' and OpenRecordSelect.
            Return New String() {SalesBoardLayoutId, SalesBoardLayoutCode, SalesBoardLayoutDescription, SalesBoardLayoutString, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesBoardLayoutFilterArgs}

        End Function

    End Class

End Class
