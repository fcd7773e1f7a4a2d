' Maps rows of the DOCType table (an integer identity key, a code, a description, a deleted date,
' a created time and a concurrency timestamp) onto a business object whose state lives in one
' DataRow, mDataRow. Each data operation checks mSysArgs.ClientType first. Business and unit-test
' clients hand the whole call to mSysArgs.DalvaVanProvider, while other client types build SQL
' here and run it through base-class helpers. Saving runs ValidateRecord, then
' ValidateRecordUsingDatabase, then an INSERT or a timestamp-guarded UPDATE, and writes the
' returned key and timestamp back into the row. The nested FilterArguments class carries the
' column conditions shared by opening, counting, listing and deleting, and FieldNames lists the
' column names in table order.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()>
Public Class DocType
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "DOCTypeDescription"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord uses in its missing-id
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Doc Type"

    ''' <summary>
    ''' The filter properties, the RadPropertyKey attributes and TableName share this bracketed
    ''' name. The SQL strings below spell the same name out literally, so renaming the table means
    ''' changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DOCType]"


   Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this to the "ConcurTimeStamp" field when
    ''' IsTimeStampCurrent reports that the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The column aliases become the list grid's headers. ListAsDataTable adds its WHERE text and
    ''' LIST_SQL_ORDER_BY to this, so the order clause keeps its leading space.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DOCTypeId, DOCTypeCode As [DOCType Code], DOCTypeDescription As [DOCType Description] FROM [dbo].[DOCType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DOCTypeDescription"

    ''' <summary>
    ''' Gives base-class code filter arguments of this class's own type, so the default deleted-date
    ''' parameter added by the FilterArguments constructor is present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DocType.FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name. For example,
    ''' "DocTypeDescription" becomes "DOCTypeDescription" and "ID" becomes "DOCTypeId". Any property
    ''' not listed throws NotSupportedException, so a new filterable property needs its own Case
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "DOCTypeId"
            Case "DocTypeCode"
                fieldName = "DOCTypeCode"
            Case "DocTypeDescription"
                fieldName = DocType.DISPLAY_FIELDNAME
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a DocType converts to the text of its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from DocTypeCode alone; a record with code "INV" gives "INV".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim oSB As New System.Text.StringBuilder
            If oSB.Length > 0 Then
                oSB.Append(", ")
            End If
            oSB.Append(Me.DocTypeCode)
            Return oSB.ToString
        End Get
    End Property

    ''' <summary>
    ''' These overrides tell the base class which column to search by code, which one is the key,
    ''' and which to bind as value and text in pick lists. Each must name a column created in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "DOCTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DOCTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DOCTypeId"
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
    ''' A DBNull key reads as 0, the same value a new row gets from the column default, so 0 means
    ''' no stored record yet. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DOCTypeId")) Then
                Return 0
            Else
                Return mDataRow("DOCTypeId")
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DOCTypeId") = DBNull.Value
            Else
                mDataRow("DOCTypeId") = Value
            End If
        End Set
    End Property

    <DisplayName("DOCType Code")>
    <RadPropertyKey(TABLE_NAME, "DOCTypeCode")>
    <StringLength(50)> <Required(ErrorMessage:="DOCType Code is required")> Public Property DocTypeCode() As String
        Get
            Return CStr(mDataRow("DOCTypeCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow("DOCTypeCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("DOCType Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)> <Required(ErrorMessage:="DOCType Description is required")> Public Property DocTypeDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            If Value = #12:00:00 AM# Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())

        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh record: OldId 0 and mbIsNew True send the next SaveRecord down the INSERT
    ''' path. CreatedDateTime takes the local clock, but it is not in the INSERT column list, so
    ''' that value stays in the row only.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        'Record is being inserted as a new 
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue 'Prevent database identifying this record again on ReActivate deleted records method

    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True

        OldId = 0
        mDataRow("DOCTypeId") = 0

    End Sub

#Region " Record Exists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as no key and returns False without a query. Any other value goes through CInt
    ''' and is checked with an Id filter; for example, "12" becomes 12 and Nothing becomes 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New DocType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value) 'Explicit type
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' Creates an empty row from a throwaway DocType's table, so it has this class's columns and
    ''' defaults. The base overload then fills dataRow using the FieldNames column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim myDataRow As DataRow
        Dim myDataTable As DataTable

        Dim cDOCType As New DocType(mSysArgs, mDbTransaction)
        myDataTable = cDOCType.mDataTable
        myDataRow = myDataTable.NewRow()

        InitDataRow(dataRow, myDataRow, FieldNames.ToArray)
    End Sub

#Region " GetIdByCode "

    ''' <summary>
    ''' Reads the key for a code through the base helper as Integer, matching the Int32 DOCTypeId
    ''' column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " Open Subs "

    ''' <summary>
    ''' CInt(Nothing) and CInt(0) both give 0, which is refused with RecordRequiredMissing before
    ''' any filter is built. Any other key is opened through an Id filter, which loads the row into
    ''' this instance.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordRequiredMissing, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New DocType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value) 'Explicit type
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code equals docTypeCode, using the "=" operator and the same filter
    ''' path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByDocTypeCode(ByVal docTypeCode As String) As IMethodResult
        Dim filterArgs As New DocType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DocTypeCode("=") = docTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-code filter as OpenRecordByDocTypeCode, but only asks whether a match
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForDocTypeCode(ByVal docTypeCode As String) As Boolean
        Dim filterArgs As New DocType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DocTypeCode("=") = docTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Business and unit-test clients hand the whole save to the provider and broadcast only when
    ''' it succeeds. Other clients validate first, return early when nothing has changed, and
    ''' otherwise run one INSERT or UPDATE. Zero affected rows means the timestamp guard matched
    ''' nothing, so ReOpenRequired is set and RecordWasModifiedByAnotherUser is returned instead of
    ''' an exception.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Added broadCastEvents
        'Added Concurrency handling
        Dim myResult As IMethodResult
        Dim soapResult As IMethodResult
        ' Set once from mbIsNew before any work, so the audit and the broadcast both report
        ' Inserted or Updated for the same save on either path.
        Dim exRecordSaved As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        myResult = New MethodResult
        If mbIsNew Then
            exRecordSaved = IObjectEvents.zalbeRexAction.Inserted
        Else
            exRecordSaved = IObjectEvents.zalbeRexAction.Updated
        End If
        ' This client-type switch appears in every data method. The first branch never touches
        ' mDb, and the Case Else branch never calls the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                soapResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, soapResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(exRecordSaved, ID)
                    End If
                    soapResult.Result = IMethodResult.MethodResultStatus.Successful

                Else
                    soapResult.Result = IMethodResult.MethodResultStatus.RecordSaveError
                End If
                Return soapResult
            Case Else
                ' Cleared at the start of each local save, so only a concurrency miss in this
                ' attempt leaves it set.
                ReOpenRequired = False

                errors = ValidateRecord()
                ' Adds database-level problems, a duplicate code or a stale timestamp, to the same
                ' list, so one result carries every error at once.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        'Actual SAVE command
                        Dim recordsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                        If recordsAffected = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.RecordWasModifiedByAnotherUser)
                        Else
                            'UPDATE Row Id with Identity
                            If mbIsNew Then
                                ' The INSERT text assigns SCOPE_IDENTITY() to the ReturnId output
                                ' parameter. Copying it here gives the object its real key; for
                                ' example, a row stored as id 57 leaves ID at 57.
                                mDataRow("DOCTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            End If
                            If "ConcurTimeStamp".Length > 0 Then
                                ' The next UPDATE's WHERE clause needs this fresh timestamp.
                                ' Without it, a second save of the same object would match no row.
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            End If
                            ' The audit runs before AcceptChanges, while the row still reports its
                            ' pending changes.
                            SaveRecordAudit(exRecordSaved)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(exRecordSaved, ID)
                            End If
                            ' Setting OldId to the saved key makes the next UPDATE's @WhereId
                            ' point at this row. For a newly inserted record, OldId would
                            ' otherwise still be 0.
                            OldId = ID
                            mbIsNew = False

                            myResult.Result = IMethodResult.MethodResultStatus.Successful
                        End If
                    Catch ex As Exception
                        ' Any exception from building or running the command becomes a failed
                        ' result instead of propagating to the caller.
                        myResult = New MethodResult("Error Saving Doc Type", ex)
                    End Try
                    Return myResult
                End If
        End Select

    End Function

#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Business and unit-test clients pass everything to the provider. Locally, each checked value
    ''' calls RecordExists with the cleared filter; when that reports no match, a blank record is
    ''' added and saved without broadcasting. Each unchecked value is looked up by key and, if
    ''' found, deleted with EnforceDelete set and warnings ignored. The first failed save or delete
    ''' returns its result at once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject _
                                              , ByVal parentObjectTypeName As String _
                                              , ByVal parentId As Object _
                                              , ByVal checkedValues As Object() _
                                              , ByVal unCheckedValues As Object() _
                                              , ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        'Added datObject (Check List Data Owner) Parameter
        Dim index As Integer
        Dim parentIdAsInt As Integer
        Dim filterArgs As DocType.FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add Unit Test
                Dim soapResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, soapResult.ErrorMessage) = True Then
                    soapResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    soapResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.CheckListSaveError
                End If
                Return soapResult
            Case Else
                parentIdAsInt = CInt(parentId)

                filterArgs = New DocType.FilterArguments
                With filterArgs 'Use local filter

                    'Items which are checked may only exist once so we must first check for existance and insert only if it does not exists
                    For index = 0 To checkedValues.Length - 1
                        'Add all selected records. i.e. Insert records
                        parentIdAsInt = CInt(checkedValues(index))

                        .ClearFilterParameters() 'Add filter parameters

                        If RecordExists(filterArgs) = False Then
                            'Entry does not exist so add
                            AddNew()
                            Dim result As IMethodResult
                            result = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                        'Record exists within the database already. Do nothing
                    Next
                    'Delete entries no longer selected (unchecked values). i.e. Delete records
                    For index = 0 To unCheckedValues.Length - 1
                        parentIdAsInt = CInt(unCheckedValues(index))
                        .ClearFilterParameters() 'Add filter parameters
                        ' Each unchecked value is used directly as a DOCTypeId; for example, 5
                        ' deletes DocType 5 if it exists.
                        .Id("=") = parentIdAsInt

                        If RecordExists(filterArgs) = True Then
                            'Delete record if it is not required
                            EnforceDelete = True
                            'Ignore Warnings - The warnings will detail this as a problem
                            'however it should not stop the user from performing the operation requested.
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                        'Record does not exists within the database already. 
                        'Do nothing
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

#End Region

#Region " SaveRecord-SQL Generators "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' mbIsNew picks the SQL text, while bIsInsert sets the timestamp parameter's direction.
    ''' SaveRecord passes mbIsNew for both. They must agree, or an UPDATE would receive an
    ''' output-only timestamp and its WHERE clause would compare against no value.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database _
                                                    , ByVal bIsInsert As Boolean) As DbCommand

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
    ''' Only the code, description and deleted date are inserted. The key and the timestamp come
    ''' back through the trailing SELECT, which reads the row just created, located by
    ''' SCOPE_IDENTITY() in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sbFields As New System.Text.StringBuilder
        sbFields.Append("INSERT INTO ")
        sbFields.Append("[dbo].[DOCType]")

        sbFields.Append("(")
        'field Names
        sbFields.Append("DOCTypeCode")
        sbFields.Append(", DOCTypeDescription")
        sbFields.Append(", DeletedDate")

        sbFields.Append(") VALUES(")
        ' field Parameters
        sbFields.Append(" @DOCTypeCode")
        sbFields.Append(", @DOCTypeDescription")
        sbFields.Append(", @DeletedDate")

        sbFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DOCType] WHERE DOCTypeId= SCOPE_IDENTITY()")
        ' add concurrency codes

        myDbCommand = myDb.GetSqlStringCommand(sbFields.ToString)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' The WHERE clause requires both OldId and the timestamp read earlier. If someone else has
    ''' changed the row since it was read, nothing matches and nothing is updated. When the update
    ''' does happen, the trailing SELECT reads the new timestamp into the InputOutput parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand


        Dim myDbCommand As DbCommand
        Dim sbFields As New StringBuilder
        sbFields.Append("UPDATE ")
        sbFields.Append("[dbo].[DOCType]")

        sbFields.Append(" SET ")
        'field Names and Parameter Names
        sbFields.Append(SaveRecordUpdateSQLGet)

        sbFields.Append(" WHERE ")
        'add Concurrency codes
        sbFields.Append("DOCTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbFields.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DOCType] WHERE DOCTypeId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sbFields.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' The parameter names must match the placeholders in the INSERT and SET text. The timestamp
    ''' parameter is added directly on the SqlCommand to give it a binary type, a size of 14 and a
    ''' direction, so DirectCast throws if the database hands back any other command type.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database _
                                                            , ByVal myDbCommand As DbCommand _
                                                            , ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "DOCTypeCode", System.Data.DbType.String, Me.DocTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, Me.DocTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

        'Concurrency handling
        Dim parConcurTimeStamp As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14 _
        )
        If bIsInsert = True Then
            parConcurTimeStamp.Direction = System.Data.ParameterDirection.Output
        Else
            'Set Input for existing Row then Output so the new timestamp can be added to the Class
            parConcurTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
            parConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Added on both paths because both SQL texts assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

#End Region

#Region " ValidateRecord "

    ''' <summary>
    ''' Checks only that values are present. A code made only of spaces becomes "" through the
    ''' setter's Trim and is caught here, while the 50-character limit is carried by the
    ''' StringLength attributes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim myErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.DocTypeCode) Then
            myErrors.Add(New ValidateRecordResult("DOCTypeCode", "DOCType Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.DocTypeDescription) Then
            myErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "DOCType Description must be specified."))
        End If

        Return myErrors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this record's own key. A new record has ID
    ''' 0, so every stored row with that code counts; for example, saving a second "INV" finds one
    ''' match and adds a duplicate error. The timestamp check follows in the same call.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Some Datbase Validation Requires an opened Db Connection.

        Dim filterArgs As DocType.FilterArguments


        'DocTypeCode
        filterArgs = New DocType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DocTypeCode("=") = DocTypeCode

            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("DOCTypeCode", "A record with this DOCType Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'Concurrency handling
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimestampCurrent "

    ''' <summary>
    ''' Asks the base overload whether a row still exists with the key in OldId and the timestamp
    ''' held in this object. Every local save runs this before the UPDATE repeats the same guard in
    ''' SQL.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As DocType.FilterArguments

        If "ConcurTimeStamp".Length = 0 Then
            'Do not check concurrence if this table does not contain a update timestamp field.
            Return True
        Else
            filterArgs = New DocType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The timestamp belongs to OldId rather than ID; after AddNew or Clone, OldId is
                ' 0.
                .Id("=") = CInt(OldId)

                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region " Delete Subs "

    ''' <summary>
    ''' The zero check uses Equals, so a boxed Integer 0 is refused, while a Long 0 or the string
    ''' "0" is not. Locally, the method opens the record into this instance and returns success
    ''' early when DeletedDate is before the server date and EnforceDelete is off. Otherwise it
    ''' checks DeleteRecordOK with warnings ignored, deletes children, deletes by key, then audits
    ''' and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim soapResult As IMethodResult
        Dim filterArgs As DocType.FilterArguments


        If value.Equals(0) = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordRequiredMissing, "Unable to delete " & ClassNameAsWords & " record where DOCTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                soapResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, soapResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    soapResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    soapResult.Result = IMethodResult.MethodResultStatus.RecordDeleteError
                End If
                Return soapResult
            Case Else
                Try

                    ' OpenRecord loads the row into this instance, so the deleted-date test that
                    ' follows reads the stored value.
                    result = OpenRecord(value)
                    'Check if Record Already deleted.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then 'Exclude already deleted records.
                        'Alread deleted. Do not process so exit sub.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' An open failure is returned only here, because the early-exit test above
                    ' also requires a successful open.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    'Chexk if Delete Ok using Primary Key(s)
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    'Delete Child Records 
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    'Delete Primary and All Dependent Records
                    filterArgs = New DocType.FilterArguments
                    With filterArgs 'Use local filter

                        .ClearFilterParameters() 'Add filter parameters
                        .Id("=") = CInt(value)

                        'Delete this record
                        Dim SqlStatement As DbCommand = CreateDeleteDbCommand(filterArgs) 'NO DateDeleted
                        Using SqlStatement
                            ExecuteNonQuery(mSysArgs, mDbTransaction, SqlStatement)
                        End Using
                    End With
                    ' This instance is the one OpenRecord loaded, so its in-memory state now
                    ' matches the removed row.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                            ' An attempt was made to insert, update or delete a row in a table, that some other table or tables are dependent upon the values in the row. 
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other exception, including SQL errors other than 547, becomes a failed
                    ' result carrying its message.
                    Return New MethodResult("Error Deleting 'Doc Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function


    ''' <summary>
    ''' Starts with RecordsChildPreventsDeleting. On the provider path, the provider fills the
    ''' messages and decides the outcome. Locally, an error message blocks the delete,
    ''' ignoreWarnings gives success, a warning message returns the preset blocking status with that
    ''' warning, and otherwise the result is success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.RecordsChildPreventsDeleting)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.RecordsChildPreventsDeleting
                End If
                Return myResult
            Case Else
                Dim ClassNameAsWords = Me.ClassNameAsWords
                If Len(myResult.ErrorMessage) > 0 Then
                    Return myResult
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(myResult.WarningMessage) > 0 Then
                    Return myResult 'Warning Message
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return myResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' The base overload receives a new DocType built from mSysArgs only, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DocType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments still carries the default deleted-date parameter from its
    ''' constructor. The delete runs without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New DocType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this step always reports success and DeleteRecord carries
    ''' on.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Doc Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears the filter parameters only when EnforceDelete is set; otherwise the constructor's
    ''' default deleted-date parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DocType.FilterArguments
        Dim filterArgs As New DocType.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region " Re-Activate Record "

    ''' <summary>
    ''' Works on a separate DocType, so this instance's row is not changed. It clears the deleted
    ''' date and saves, throwing ApplicationException with the result's message if either opening or
    ''' saving fails. The date passed on is one minute before the old deleted date (10:30 gives
    ''' 10:29) and goes to ReActivateChildRecords, which does nothing in this class.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            'Re-activate not possible.
            Exit Sub
        End If

        'Get Deleted Date
        Dim myDocType As New DocType(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult
        Dim childDeletedDate As DateTime

        myResult = myDocType.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(myResult.ErrorMessage)
        Else
            With myDocType
                childDeletedDate = .DeletedDate.AddMinutes(-1) 'Put date into the past
                .DeletedDate = Constants.EmptyDateValue
                myResult = .SaveRecord()
                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(myResult.ErrorMessage)
                End If
            End With
            ReActivateChildRecords(value, childDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region " List Functions "

    ''' <summary>
    ''' Returns an IQueryable over an in-memory array, so any further LINQ operators run in memory
    ''' after the filtered rows have all been read.
    ''' </summary>
    Public Function DocTypes() As IQueryable(Of DocType)
        Return DocTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Reads all six columns under the conditions in filterArgs and wraps each row in its own
    ''' DocType, sharing this object's mSysArgs and transaction.
    ''' </summary>
    Private Function DocTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of DocType)
        Dim list As New List(Of DocType)
        Dim sql As String

        Dim datTable As DataTable
        Dim dataRow As DataRow
        Dim datObject As DocType

        'Build Sql Statement
        sql = "SELECT  DOCTypeId, DOCTypeCode, DOCTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DOCType]"

        'Assuming no Joins are required
        Dim whereStatement = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereStatement)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        'Loop Through dataset populating List Array to be passed back

        For Each dataRow In datTable.Rows
            ' A new object for each row keeps every record's state separate; reusing one object
            ' would add the same instance to the list repeatedly.
            datObject = New DocType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dataRow)
            list.Add(datObject)
        Next

        Return list.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Business and unit-test clients get the provider's table. Locally, only an empty
    ''' OptionalStringArgument is accepted, and Nothing also matches "" under Visual Basic string
    ''' comparison. Any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySQL As String
        Dim myWhere As String
        Dim myOrder As String
        Dim myJoin As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                'Added New sub to allow standard records to be selected and the avoidance of Select * 
                Select Case filterArgs.OptionalStringArgument 'Changed differentiators from Number to String
                    Case "" 'Changed from 0
                        mySQL = LIST_SQL
                        myOrder = LIST_SQL_ORDER_BY
                        myJoin = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                myWhere = CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, myWhere, myOrder, myJoin)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return datTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the key as [ID] and the code as [DOCType Code], ordered by code, for combo boxes. It
    ''' applies the same OptionalStringArgument rule as ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String
        Select Case filterArgs.OptionalStringArgument 'Changed differentiators from Number to String
            Case "" 'Changed from 0
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[DOCType].DOCTypeId As [ID], [dbo].[DOCType].DOCTypeCode AS [DOCType Code] FROM [dbo].[DOCType]"


                sqlOrderBy = " ORDER BY [dbo].[DOCType].DOCTypeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function


    ''' <summary>
    ''' Maps "DOCTypeCode" through GetMappedFieldNames, then asks the base helper whether row's code
    ''' is unique within datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames As String() = {"DOCTypeCode"}

        fieldNames = GetMappedFieldNames(fieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A missing filterArgs is replaced by a new FilterArguments, which brings its default
    ''' deleted-date parameter. The caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Added OrderBy Parameter

        If filterArgs Is Nothing Then
            filterArgs = New DocType.FilterArguments
        End If
        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Changed from 0
                selectSql = "SELECT " & _
                            "[dbo].[DOCType].DOCTypeId AS [ID], " & _
                            "[dbo].[DOCType].DOCTypeCode AS [DOCType Code], " & _
                            "[dbo].[DOCType].DOCTypeDescription AS [DOCType Description], " & _
                            "[dbo].[DOCType].DeletedDate AS [Deleted Date], " & _
                            "[dbo].[DOCType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DOCType] "


                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so every name throws SystemException; only the provider
    ''' path can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select
    End Function

    ''' <summary>
    ''' No method names are defined locally, so every call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: the provider handles the call, or the local branch
    ''' sets errMsg and returns False for every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessClient, ISystemArguments.ClientTypeIndex.UnitTestClient 'Add UnitTest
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

#Region " List Data Objects"

    ''' <summary>
    ''' Passes Nothing as the filter, so the read is built without a FilterArguments object and
    ''' without the default deleted-date parameter that a new one would add.
    ''' </summary>
    Public Function ListAsDocTypes() As List(Of DocType)
        Return ListAsDocTypes(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query and per-row loading as DocTypes, but returns the list itself, so callers
    ''' can add or remove entries.
    ''' </summary>
    Private Function ListAsDocTypes(ByVal filterArgs As IFilterArguments) As List(Of DocType)
        Dim list As New List(Of DocType)
        Dim sql As String

        Dim datTable As DataTable
        Dim dataRow As DataRow
        Dim datObject As DocType

        'Build Sql Statement
        sql = "SELECT  DOCTypeId, DOCTypeCode, DOCTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DOCType]"

        'Assuming no Joins are required
        Dim whereStatement = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereStatement)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        'Loop Through dataset populating List Array to be passed back

        For Each dataRow In datTable.Rows
            datObject = New DocType(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dataRow)
            list.Add(datObject)
        Next

        Return list
    End Function

#End Region

#Region " Filter Expression Functions"


    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate with "&gt;=" and passes the filter to the
    ''' matching list or count method. For example, 1 March selects rows whose DeletedDate is on or
    ''' after 1 March.
    ''' </summary>
    Public Function DocTypesByDeletedDate(ByVal value As Date) As IQueryable(Of DocType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DocTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDocTypesByDeletedDate(ByVal value As Date) As List(Of DocType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDocTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Each property takes an optional comparison operator, "=" by default, and stores a condition
    ''' on one DOCType column through SetFilter. Getters read the value back through GetFilterValue
    ''' with a type-specific default of 0, "", #12:00:00 AM# or Nothing. The range subs pass both
    ''' bounds to SetDateRange for their column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <System.Runtime.CompilerServices.IndexerName("Id")>
        Public Property ID(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DocType.TABLE_NAME            , "DOCTypeId", 0)

            End Get
            Set(ByVal value As Integer)
                SetFilter(DocType.TABLE_NAME        , "DOCTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DocTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(DocType.TABLE_NAME            , "DOCTypeCode", "")

            End Get
            Set(ByVal value As String)
                SetFilter(DocType.TABLE_NAME        , "DOCTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DocTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(DocType.TABLE_NAME            , DocType.DISPLAY_FIELDNAME, "")

            End Get
            Set(ByVal value As String)
                SetFilter(DocType.TABLE_NAME        , DocType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(DocType.TABLE_NAME            , "DeletedDate", #12:00:00 AM#)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(DocType.TABLE_NAME        , "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DocType.TABLE_NAME            , "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(DocType.TABLE_NAME            , "CreatedDateTime", #12:00:00 AM#)

            End Get
            Set(ByVal value As Date)
                SetFilter(DocType.TABLE_NAME        , "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DocType.TABLE_NAME            , "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(DocType.TABLE_NAME            , "ConcurTimeStamp", Nothing)

            End Get
            Set(ByVal value As Byte())
                SetFilter(DocType.TABLE_NAME        , "ConcurTimeStamp", DbType.Binary, value, arithOperator)

            End Set
        End Property
        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter for this table. Filters
        ''' used without ClearFilterParameters, such as those in DocTypes() and DeleteAllRecords,
        ''' therefore keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(DocType.TABLE_NAME, "DeletedDate")

        End Sub
    End Class

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets the words used in messages to "Doc Type" and turns on
    ''' UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = DocType.ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Must stay in step with FieldNames.OpenRecordSelect and the list queries, which repeat the
    ''' same column list.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  DOCTypeId, DOCTypeCode, DOCTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DOCType]"
    End Function

    Public Enum DocTypeIndex
        Undefined = 0
        VeldeRix = 1
        Generic = 2
        AvailableMarkets = 3
    End Enum


    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row if none exists, copies
    ''' the dictionary in, then rebuilds the object's state. OldId takes the key so an UPDATE
    ''' targets that row, a key of 0 marks the object new, and any deleted date other than
    ''' EmptyDateValue marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            'Setting record data from general interface
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow("DOCTypeId")) = 0)

            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' The defaults matter. Id 0 makes a fresh row read as new, "" lets the string getters' CStr
    ''' succeed, and EmptyDateValue keeps RecordIsDeleted False. CreatedDateTime has no default and
    ''' starts as DBNull, which its getter handles.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            With .Columns
                Dim col As DataColumn

                col = .Add("DOCTypeId", GetType(System.Int32))
                col.DefaultValue = 0
                col = .Add("DOCTypeCode", GetType(System.String))
                col.DefaultValue = ""
                col = .Add("DOCTypeDescription", GetType(System.String))
                col.DefaultValue = ""
                col = .Add("DeletedDate", GetType(System.DateTime))
                col.DefaultValue = Constants.EmptyDateValue
                col = .Add("CreatedDateTime", GetType(System.DateTime))
                col = .Add("ConcurTimeStamp", GetType(System.Byte()))
                col.DefaultValue = Nothing

            End With
        End With
    End Sub

    ''' <summary>
    ''' ToArray lists the six columns in table order. Id and DocTypeId name the same column, and
    ''' only DocTypeId is added, so each column appears once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DOCTypeId"
        Public Const DocTypeId As String = "DOCTypeId"
        Public Const DocTypeCode As String = "DOCTypeCode"
        Public Const DocTypeDescription As String = "DOCTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  DOCTypeId, DOCTypeCode, DOCTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DOCType]"
        Public Shared Function ToArray() As String()
            Dim fields As New List(Of String)
            fields.Add(DocTypeId)
            fields.Add(DocTypeCode)
            fields.Add(DocTypeDescription)
            fields.Add(DeletedDate)
            fields.Add(CreatedDateTime)
            fields.Add(ConcurTimeStamp)
            Return fields.ToArray
        End Function
    End Class

End Class
