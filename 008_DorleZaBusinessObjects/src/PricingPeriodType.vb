' Maps one row of the pricing period type table onto a business object. Every property reads and
' writes a single in-memory DataRow, mDataRow, whose columns are laid out by mDataTableInit, and
' the open, save, delete and list methods turn that row into SQL against the table. For the ASP
' and mobileWS client types, the save, checked-list, delete, list and generic-operation methods
' hand the work to mSysArgs.DalvaVanProvider and return before reaching the database. Queries are
' narrowed with the nested FilterArguments class, and FieldNames keeps the column names and the
' full-record SELECT in one place. A local save validates the fields, checks code uniqueness and
' the row version, runs an INSERT or UPDATE, and writes the new id and row version back into
' mDataRow.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' State used below but not declared in this class (mDataRow, mDataTable, mDb, mSysArgs,
''' mDbTransaction, mbIsNew, OldId, RecordIsDeleted, EnforceDelete) is shared by every member, so an
''' open, add or save call changes what the properties return afterwards.
''' </summary>
<DataContract()>
Public Class PricingPeriodType
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This name is used as the column name, as the INSERT parameter name and as DisplayMember, so
    ''' changing it changes the SQL and the bindings together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PricingPeriodTypeDescription"
    Public Const ClassNameToText As String = "Pricing Period Type"
    Public Const TABLE_NAME As String = "[dbo].[PricingPeriodType]"
    Public SkipDbUniquesness As Boolean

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
    ''' ClassNameAsWords set here feeds the readable name in the DeleteRecord warning text, and
    ''' UsesDeletedDate tells the base class that this table carries a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Filter Arguments"

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored row
    ''' version no longer matches the one loaded into this object.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this only when OptionalStringArgument is empty, appending the WHERE
    ''' built from the filter and then LIST_SQL_ORDER_BY; the bracketed aliases become the DataTable
    ''' column captions.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PricingPeriodTypeId, PricingPeriodTypeCode As [Pricing Period Type Code], PricingPeriodTypeDescription As [Pricing Period Type Description] FROM [dbo].[PricingPeriodType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PricingPeriodTypeDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PricingPeriodType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. Every supported
    ''' property maps to a column of the same name except ID, which maps to PricingPeriodTypeId. Any
    ''' other property, including one added to the class later, throws NotSupportedException until a
    ''' case is added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PricingPeriodTypeId"
            Case "PricingPeriodTypeCode"
                Return "PricingPeriodTypeCode"
            Case "PricingPeriodTypeDescription"
                Return "PricingPeriodTypeDescription"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


#End Region

#Region "Generic UI Property Overrides"

    ''' <summary>
    ''' Returns False, so this type declines the generic UI handling offered by the base class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which is just the trimmed code; a record with code "WK" displays
    ''' as "WK".
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function


#End Region

#Region "Interface IDataObject Members"



#Region "Overrides"

    ''' <summary>
    ''' The builder starts empty each time, so the result is always PricingPeriodTypeCode alone with
    ''' no separator.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As StringBuilder = New StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(PricingPeriodTypeCode)
            Return description.ToString()
        End Get
    End Property

    ''' <summary>
    ''' The code column is named as the lookup member, and it is also the column that
    ''' ValidateRecordUsingDatabase and FetchListTestUnique keep unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PricingPeriodTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and ValueMember point at the identity column, whose value comes back
    ''' from the INSERT through the ReturnId parameter.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PricingPeriodTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PricingPeriodTypeId"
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
    ''' The getter returns 0 when the column holds DBNull, so callers such as OpenRecord and the
    ''' RecordData setter can treat 0 as no id. The setter stores DBNull for Nothing or DBNull and
    ''' otherwise stores the value as given.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PricingPeriodTypeId")) Then
                Return 0
            Else
                Return mDataRow("PricingPeriodTypeId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PricingPeriodTypeId") = DBNull.Value
            Else
                mDataRow("PricingPeriodTypeId") = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter trims with Microsoft.VisualBasic.Trim, which turns Nothing into an empty string.
    ''' For example, "  WK " is stored as "WK", so a whitespace-only code becomes empty and is
    ''' reported by ValidateRecord, and duplicates are compared after trimming.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(PricingPeriodType.TABLE_NAME, "PricingPeriodTypeCode"), StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property PricingPeriodTypeCode As String
        Get
            Return mDataRow("PricingPeriodTypeCode")
        End Get
        Set(value As String)
            mDataRow("PricingPeriodTypeCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the column named by DISPLAY_FIELDNAME; trimming and the 50-character limit
    ''' work the same way as for the code.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(PricingPeriodType.TABLE_NAME, PricingPeriodType.DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property PricingPeriodTypeDescription As String
        Get
            Return mDataRow(PricingPeriodType.DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(PricingPeriodType.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the value. Date.MinValue is first normalised
    ''' to Constants.EmptyDateValue, and any other date marks the record as deleted.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(PricingPeriodType.TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only: AddNew stamps the current time into the row, and DBNull (for example in a row
    ''' filled from outside) reads back as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(PricingPeriodType.TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency: the UPDATE matches on this value and
    ''' replaces it with the one the database returns. The HiddenInput hint lets a form carry it
    ''' back unchanged, and DBNull reads back as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(PricingPeriodType.TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "AddNew"
    ''' <summary>
    ''' Must be called before filling in a new record. It replaces mDataRow with a fresh row, so
    ''' column defaults apply (id 0, empty strings, DeletedDate empty), and sets mbIsNew so that the
    ''' next SaveRecord issues an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the id and OldId and sets mbIsNew, so the next
    ''' SaveRecord inserts a copy with its own identity and row version.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PricingPeriodTypeId") = 0
    End Sub

#End Region
#Region "Record Exists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value is treated as not found without querying. Otherwise the value goes through
    ''' CInt, so Nothing becomes 0 and a non-numeric string throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim arguments As FilterArguments = New FilterArguments
            With arguments
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(arguments)
        End If
    End Function

#End Region
#Region "InitDataRow"

    ''' <summary>
    ''' Takes a blank row with this table's column layout from a second instance's mDataTable and
    ''' passes it, the target row and the full field list to the base overload that fills the
    ''' target.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dr As System.Data.DataRow = New PricingPeriodType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

#End Region
#Region "Get Id By Code"

    ''' <summary>
    ''' Looks the code up through the generic base method, which returns the id typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region
#Region "OpenRecord"

    ''' <summary>
    ''' An id of 0, or Nothing (which CInt turns into 0), returns a Warning without querying. DBNull
    ''' makes CInt throw, and the exception reaches the caller.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Else
            Dim arguments As FilterArguments = New FilterArguments
            With arguments
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(arguments)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the code alone, using the trimmed form in which codes are stored, and loads the
    ''' result through the same path as an id lookup.
    ''' </summary>
    Public Function OpenRecordByPricingPeriodTypeCode(ByVal pricingPeriodTypeCode As String) As IMethodResult
        Dim arguments As FilterArguments = New FilterArguments
        With arguments
            .ClearFilterParameters()
            .PricingPeriodTypeCode = pricingPeriodTypeCode
        End With
        Return OpenRecordByFilterArguments(arguments)
    End Function

#End Region 'Open Record
#Region "Record Exists"
    ''' <summary>
    ''' Used to check for a code without loading the record; the argument is passed to the filter as
    ''' given and is not trimmed.
    ''' </summary>
    Public Function RecordExistsForPricingPeriodTypeCode(ByVal pricingPeriodTypeCode As String) As Boolean
        Dim arguments As FilterArguments = New FilterArguments
        With arguments
            .ClearFilterParameters()
            .PricingPeriodTypeCode = pricingPeriodTypeCode
        End With
        Return RecordExists(arguments)
    End Function

#End Region
#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action (New or Update) is chosen from mbIsNew before anything runs, so the broadcast and
    ''' the audit report what the save did, not the state after it. Remote client types save through
    ''' the provider and skip local validation. The local path runs in this order: field checks,
    ''' database checks, a change check, the command, then write-back of the id and row version,
    ''' then the audit, AcceptChanges and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim res As IMethodResult = New MethodResult

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.New
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Failure
                    Return res
                Else
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If

                    res.Result = IMethodResult.MethodResultStatus.Success
                    Return res
                End If
        End Select


        ' Cleared on every local save so that a flag from an earlier failed save does not linger;
        ' it is set again only when the UPDATE matches no row.
        ReOpenRequired = False

        Dim errors As List(Of IValidateRecordResult)


        ' Validation runs before the HasChanges test, so an unchanged record whose code is now a
        ' duplicate, or whose row version is stale, still reports errors.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record succeeds without a command, an audit or a broadcast.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Dim dbSaveCommand As DbCommand

        Try
            dbSaveCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows affected means the UPDATE's WHERE, which requires the loaded
            ' ConcurTimeStamp, found no match because another save changed the row first.
            ' AlreadyModified and ReOpenRequired tell the caller to reload before retrying.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbSaveCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.AlreadyModified)
            End If

            If mbIsNew Then
                ' SCOPE_IDENTITY from the INSERT comes back through the ReturnId output parameter
                ' and becomes this object's id.
                mDataRow("PricingPeriodTypeId") = CInt(mDb.GetParameterValue(dbSaveCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Storing the row version returned by the command lets the next UPDATE's WHERE and
                ' IsTimeStampCurrent match the row as it now stands.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbSaveCommand, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges, while the row still holds its pending changes;
            ' AcceptChanges then makes the saved values the row's originals.
            SaveRecordAudit(zalbeRexAction)
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(zalbeRexAction, ID)
            End If

            ' From here OldId supplies WhereId for later updates and the id for
            ' IsTimeStampCurrent, and clearing mbIsNew makes the next save an UPDATE.
            OldId = ID
            mbIsNew = False
            res.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception becomes a failure result. If it happens after the command ran (for
            ' example in the audit), the database has changed while mbIsNew and OldId keep their
            ' earlier values.
            res = New MethodResult("Error Saving Pricing Period Type", ex)
        End Try

        Return res

    End Function

#End Region 'SaveRecord

    ''' <summary>
    ''' Brings the table in line with a checked list: a checked id with no matching record gets a
    ''' new record saved without broadcast, and an unchecked id that exists is deleted with
    ''' EnforceDelete set. The first non-success result is returned at once and changes already made
    ''' are kept. Remote client types forward everything to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim i As Integer
        Dim arguments As PricingPeriodType.FilterArguments
        Dim parentIdValue As Integer
        Dim result As IMethodResult
        Dim childId As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Dim res As IMethodResult = New MethodResult

                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Failure
                    Return res
                Else
                    res.Result = IMethodResult.MethodResultStatus.Success
                    Return res
                End If
        End Select


        parentIdValue = parentId
        arguments = New PricingPeriodType.FilterArguments()
        With arguments
            For i = 0 To checkedValues.Length - 1
                childId = checkedValues(i)
                .ClearFilterParameters()
                .Id = childId
                If Not RecordExists(arguments) Then
                    AddNew()
                    result = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
            For i = 0 To unCheckedValues.Length - 1
                childId = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = childId
                If RecordExists(arguments) Then
                    ' EnforceDelete stays True on this instance after the loop, so it also governs
                    ' any later DeleteRecord call made on the same object.
                    EnforceDelete = True
                    result = DeleteRecordsByFilterArguments(arguments, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "SaveRecord Db Specific"

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew and adds the parameters, with bIsInsert deciding the
    ''' direction of the row-version parameter; SaveRecord passes mbIsNew for both, so the two
    ''' choices agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim result As DbCommand
        If mbIsNew Then
            result = CreateInsertDbCommand(myDb)
        Else
            result = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
        Return result
    End Function

    ''' <summary>
    ''' Only code, description and DeletedDate are inserted; the id and row version are read back by
    ''' the trailing SELECT into the ReturnId and ConcurTimeStamp output parameters, filtered on
    ''' SCOPE_IDENTITY so the read sees the row this statement created.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As StringBuilder

        sSql = New StringBuilder
        sSql.Append("INSERT INTO [dbo].[PricingPeriodType](")
        sSql.Append("PricingPeriodTypeCode")
        sSql.Append(", " & DISPLAY_FIELDNAME)
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @PricingPeriodTypeCode")
        sSql.Append(", @" & DISPLAY_FIELDNAME)
        sSql.Append(", @DeletedDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PricingPeriodType] WHERE PricingPeriodTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As StringBuilder
        Dim result As System.Data.Common.DbCommand

        sSql = New StringBuilder
        sSql.Append("UPDATE [dbo].[PricingPeriodType] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE PricingPeriodTypeId = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PricingPeriodType] WHERE PricingPeriodTypeId=@WhereId")
        result = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
        Return result
    End Function

    ''' <summary>
    ''' Adds the three column values plus the row-version and ReturnId parameters that both command
    ''' shapes refer to.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "PricingPeriodTypeCode", DbType.String, PricingPeriodTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PricingPeriodTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires the command to be a SqlCommand, so the database behind mDb must be SQL
        ' Server; any other provider's command throws InvalidCastException here.
        Dim paramConcurTimeStamp = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ' On update the parameter carries the loaded version for the WHERE match and receives
            ' the new version from the trailing SELECT.
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region 'SaveRecord

#Region "ValidateRecord"

    ''' <summary>
    ''' Checks only that code and description are non-empty; because the setters trim,
    ''' whitespace-only values also fail. Each error is keyed by its column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PricingPeriodTypeCode) Then errors.Add(New ValidateRecordResult("PricingPeriodTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(PricingPeriodTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Counts other records that have the same code, with the record's own id excluded through the
    ''' "&lt;&gt;" operator. A new record has ID 0, so every existing record with that code counts;
    ''' for example, saving id 5 with code "WK" while id 9 also has "WK" gives a count of 1 and an
    ''' error. The row-version check is added to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim arguments As PricingPeriodType.FilterArguments = New PricingPeriodType.FilterArguments()
        With arguments
            .ClearFilterParameters()
            .PricingPeriodTypeCode = PricingPeriodTypeCode
            .Id("<>") = CInt(ID)
        End With
        If Me.RecordCount(arguments) > 0 Then
            errors.Add(New ValidateRecordResult("PricingPeriodTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region 'ValidateRecord

#Region "Concurrency"

    ''' <summary>
    ''' Builds a filter on OldId and the row version held in memory and lets the base overload
    ''' decide whether that row still exists with that version.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim arguments As PricingPeriodType.FilterArguments = New PricingPeriodType.FilterArguments
        With arguments
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(arguments)
    End Function

#End Region 'Concurrency

#Region "DeleteRecord"

    ''' <summary>
    ''' The Equals test matches only a boxed Integer 0; a zero of another numeric type, or the
    ''' string "0", goes on to the client-type check and then to OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where PricingPeriodTypeId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Dim res As IMethodResult = New MethodResult

                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Failure
                    Return res
                Else
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    res.Result = IMethodResult.MethodResultStatus.Success
                    Return res
                End If
        End Select

        Try
            ' Loads the record into this instance, replacing mDataRow, so the properties describe
            ' the record being deleted from here on.
            result = OpenRecord(value)

            ' A record whose DeletedDate is already earlier than the server's current date counts
            ' as deleted, so unless EnforceDelete is set the call reports success without running
            ' the delete again.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If result.Result = IMethodResult.MethodResultStatus.Success Then

                ' The deletability check is asked with warnings ignored, so only an error message
                ' stops the delete at this point.
                result = DeleteRecordOK(value, True)
                If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                    Return result
                End If

                ' Dependent records are handled before this record's own delete command runs.
                result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                    Return result
                End If

                Dim arguments As FilterArguments = New FilterArguments
                With arguments
                    .ClearFilterParameters()
                    .Id = CInt(value)
                End With

                ' CreateDeleteDbCommand builds the statement from the id filter, and the command
                ' is disposed as soon as it has run.
                Using dbDelete As DbCommand = CreateDeleteDbCommand(arguments)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbDelete)
                End Using

                RecordIsDeleted = True

                DeleteRecordAudit()

                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            End If
            Return result
        Catch sqlEx As SqlException
            ' SQL Server error 547 is a constraint conflict, usually a row that is still
            ' referenced elsewhere, and it is turned into the readable foreign-key message.
            If sqlEx.Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlEx.Message), sqlEx)
            End If
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & sqlEx.Message, sqlEx)
        Catch ex As Exception
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try


    End Function

    ''' <summary>
    ''' Remote client types return Success or Warning according to the provider, along with any
    ''' messages it filled. Locally the order of checks is: an error message returns the result,
    ''' ignoreWarnings returns Success, a warning message returns the result, and otherwise the
    ''' result is Success. Nothing on the local path fills either message, so it ends in Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Warning
                    Return result
                End If
        End Select


        Dim sName As String = ClassNameAsWords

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
#End Region 'DeleteRecord

#Region "DeleteRecords"
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a fresh instance built from mSysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New PricingPeriodType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The arguments are not cleared, so the filter is whatever a new FilterArguments starts with,
    ''' including its default DeletedDate parameter; no events are broadcast and warnings are not
    ''' ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim arguments As FilterArguments = New FilterArguments
        Return DeleteRecordsByFilterArguments(arguments, False, False)
    End Function

#End Region 'DeleteRecords

#Region "DeleteChildren"

    ''' <summary>
    ''' This type has no dependent records to remove, so it returns Success; DeleteRecord still
    ''' calls it before its own delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Pricing Period Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        GetDeleteFilterArguments = New FilterArguments
        If EnforceDelete Then
            GetDeleteFilterArguments.ClearFilterParameters()
        End If
    End Function

#End Region 'DeleteChildren

#Region "ReActivateRecord"
    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left as it was. Clearing
    ''' DeletedDate also clears RecordIsDeleted through the setter, and any open or save failure is
    ''' thrown as ApplicationException. Child reactivation receives a time one minute before the
    ''' parent's deletion; for example, a deletion at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Not "DeletedDate".Length = 0 Then
            Dim theObject As PricingPeriodType = New PricingPeriodType(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = theObject.OpenRecord(value)
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            Else
                Dim originalDeletedDate As Date

                originalDeletedDate = theObject.DeletedDate.AddMinutes(-1)
                theObject.DeletedDate = Constants.EmptyDateValue
                result = theObject.SaveRecord()
                If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(result.ErrorMessage)
                Else
                    ReActivateChildRecords(value, originalDeletedDate)
                End If
            End If
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region 'ReActivateRecord


#Region "ListAs Iqueryable"

    ''' <summary>
    ''' Each row becomes its own instance sharing mSysArgs and the transaction. The list is copied
    ''' to an array before AsQueryable, so LINQ operators run in memory over loaded objects and are
    ''' not sent to SQL.
    ''' </summary>
    Public Function PricingPeriodTypes() As IQueryable(Of PricingPeriodType)
        Return PricingPeriodTypes(New PricingPeriodType.FilterArguments)
    End Function

    Private Function PricingPeriodTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PricingPeriodType)
        'Note: private function because it needs to be materialised as a list.
        Dim result As List(Of PricingPeriodType) = New List(Of PricingPeriodType)
        Dim dataTable As DataTable

        Dim sSql As String = FieldNames.OpenRecordSelect
        Dim sWhereSql As String = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhereSql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using 'myCommand

        Dim row As System.Data.DataRow
        For Each row In dataTable.Rows
            Dim myPricingPeriodType = New PricingPeriodType(mSysArgs, mDbTransaction)
            myPricingPeriodType.OpenRecordByDataRow(row)
            result.Add(myPricingPeriodType)
        Next row

        Return result.ToArray.AsQueryable
    End Function

#End Region 'ListAs Iqueryable

#Region "ListAs Datatable"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PricingPeriodType.FilterArguments)
    End Function

    ''' <summary>
    ''' VB treats Nothing as equal to "", so a missing OptionalStringArgument takes the default
    ''' query; any other value throws SystemException. Remote client types get their table from the
    ''' provider instead.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL, sOrderBySQL, sGroupBySql, sWhereSql, sOption As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        sOption = filterArgs.OptionalStringArgument
        If sOption = "" Then
            sSQL = LIST_SQL
            sOrderBySQL = LIST_SQL_ORDER_BY
            sGroupBySql = ""
        Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhereSql, sOrderBySQL, sGroupBySql)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using ' DbCommand

    End Function
#End Region 'ListAs DataTable

#Region "FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PricingPeriodType.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID and Code columns ordered by code. Unlike ListAsDataTable it runs the same query
    ''' for every client type, and any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim sOrderBySql As String
        Dim sWhereSql As String
        Dim sOption As String
        Dim sGroupBySql As String

        sOption = filterArgs.OptionalStringArgument
        If sOption = "" Then
            sGroupBySql = ""
            sOrderBySql = ""
            sSql = "SELECT  [dbo].[PricingPeriodType].PricingPeriodTypeId As [ID], [dbo].[PricingPeriodType].PricingPeriodTypeCode AS [Code] FROM [dbo].[PricingPeriodType]"
            sOrderBySql = " ORDER BY [dbo].[PricingPeriodType].PricingPeriodTypeCode ASC"
        Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhereSql, sOrderBySql, sGroupBySql)

    End Function

#End Region 'FetchListForComboControl

#Region "FetchListTestUnique"

    ''' <summary>
    ''' Reports whether the row's code is unique among the rows of the given DataTable, after the
    ''' key name has been passed through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim keyFieldNames As String()

        keyFieldNames = {"PricingPeriodTypeCode"}
        keyFieldNames = GetMappedFieldNames(keyFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
    End Function

#End Region 'FetchListTestUnique

#Region "FetchList"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String
        sOrderBySql = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments with its default DeletedDate
    ''' parameter. The caller's orderBySql is passed through as given, and the column aliases
    ''' include the row version so that a list row can be saved back.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PricingPeriodType.FilterArguments
        Dim sSql As String
        Dim sGroupBySql As String
        Dim sWhereSql As String
        Dim sOption As String

        sOption = filterArgs.OptionalStringArgument
        If sOption = "" Then
            sSql = "SELECT [dbo].[PricingPeriodType].PricingPeriodTypeId AS [ID], [dbo].[PricingPeriodType].PricingPeriodTypeCode AS [Code], [dbo].[PricingPeriodType].PricingPeriodTypeDescription AS [Description], [dbo].[PricingPeriodType].DeletedDate AS [Deleted Date], [dbo].[PricingPeriodType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PricingPeriodType] "
            sGroupBySql = ""
        Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sWhereSql, orderBySql, sGroupBySql)

    End Function

#End Region 'FetchList

#Region "FetchDataSet & PerformGenericOperation"

    ''' <summary>
    ''' Remote client types are served by the provider. Locally no fetch name is recognised, so
    ''' every call throws SystemException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally every methodName returns False with errmsg naming the method and the type; only
    ''' remote client types can succeed, through the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same dispatch as the string overload, but for DataSet payloads, with the failure message
    ''' built from fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASP, ISystemArguments.ClientTypeIndex.mobileWS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

#End Region 'FetchDataSet & PerformGenericOperation

#Region "ListAs Object"

    ''' <summary>
    ''' Builds objects row by row in the same way as PricingPeriodTypes, but returns the list itself
    ''' rather than a queryable.
    ''' </summary>
    Public Function ListAsPricingPeriodTypes() As List(Of PricingPeriodType)
        Return ListAsPricingPeriodTypes(Nothing)
    End Function

    Private Function ListAsPricingPeriodTypes(ByVal filterArgs As IFilterArguments) As List(Of PricingPeriodType)
        'Note: private function because it needs to be materialised as a list.
        Dim result As List(Of PricingPeriodType) = New List(Of PricingPeriodType)
        Dim dataTable As DataTable

        Dim sSql As String = FieldNames.OpenRecordSelect
        Dim sWhereSql As String = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhereSql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using 'myCommand

        Dim row As System.Data.DataRow
        For Each row In dataTable.Rows
            Dim myPricingPeriodType = New PricingPeriodType(mSysArgs, mDbTransaction)
            myPricingPeriodType.OpenRecordByDataRow(row)
            result.Add(myPricingPeriodType)
        Next row

        Return result

    End Function

#End Region 'ListAs Object

#Region "ListAs By DeletedDate"

    ''' <summary>
    ''' The four ByDeletedDate helpers add a DeletedDate "&gt;=" condition to fresh arguments that
    ''' still carry their default parameter. For example, passing the start of a month returns
    ''' records whose DeletedDate falls on or after that instant.
    ''' </summary>
    Public Function PricingPeriodTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PricingPeriodType)
        Dim arguments As FilterArguments = New FilterArguments
        arguments.DeletedDate(">=") = value
        Return PricingPeriodTypes(arguments)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim arguments As FilterArguments = New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsDataTable(arguments)
    End Function

    Public Function ListAsPricingPeriodTypesByDeletedDate(ByVal value As Date) As List(Of PricingPeriodType)
        Dim arguments As FilterArguments = New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsPricingPeriodTypes(arguments)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim arguments As FilterArguments = New FilterArguments
        arguments.DeletedDate(">=") = value
        Return FetchListForComboControl(arguments)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same "&gt;=" DeletedDate condition as the list
    ''' helpers above.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim arguments As FilterArguments = New FilterArguments
        arguments.DeletedDate(">=") = value
        Return RecordCount(arguments)
    End Function

#End Region 'ListAs By DeletedDate

#Region "Constants"

    Public Enum PricingPeriodTypeIndex
        Undefined = 0
        Customer = 1
        Supplier = 2
        Day = 3 ' value not given by any caller
    End Enum

#End Region 'Constants

#End Region 'IDataObject Members

#Region "Object related methods"
    ''' <summary>
    ''' Must list the same columns, in the same order, as FieldNames.OpenRecordSelect and
    ''' mDataTableInit, so that rows read with either SELECT fit mDataRow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PricingPeriodTypeId, PricingPeriodTypeCode, PricingPeriodTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PricingPeriodType]"
    End Function

    ''' <summary>
    ''' The setter creates a row if there is none, copies the dictionary in, and then derives the
    ''' object's state from it. For example, an id of 12 gives OldId 12 and mbIsNew False, so the
    ''' next save updates row 12, while an id of 0 gives an insert. RecordIsDeleted follows the
    ''' DeletedDate read back from the row.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow("PricingPeriodTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults shape a new row: id 0, empty code and description, and DeletedDate set to
    ''' the empty date so that a new record reads as not deleted. CreatedDateTime has no default,
    ''' which is why its getter guards against DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn

            dc = New DataColumn("PricingPeriodTypeId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("PricingPeriodTypeCode", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(PricingPeriodType.DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With 'mDataTable
    End Sub

#End Region 'Object related methods

#Region "Filter Arguments Class"

    ''' <summary>
    ''' Each property records a condition keyed by table and column through SetFilter, with "=" as
    ''' the default operator; a getter returns the stored value or 0, "", Date.MinValue or Nothing
    ''' when none is set. The constructor adds a default DeletedDate parameter, so every fresh
    ''' instance starts with it.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(PricingPeriodType.TABLE_NAME, "DeletedDate")
        End Sub

#Region "Filter Parameter Declaration"

        ''' <summary>
        ''' The optional operator goes to SetFilter together with the value;
        ''' ValidateRecordUsingDatabase passes "&lt;&gt;" here to leave out the record's own id.
        ''' </summary>
        Public Property Id(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PricingPeriodType.TABLE_NAME, "PricingPeriodTypeId", 0)
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, "PricingPeriodTypeId", DbType.Int32, Value, [arithOperator])
            End Set
        End Property

        ''' <summary>
        ''' Code and description filters are typed AnsiString, whereas the save parameters send the
        ''' same columns as String.
        ''' </summary>
        Public Property PricingPeriodTypeCode(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PricingPeriodType.TABLE_NAME, "PricingPeriodTypeCode", "")
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, "PricingPeriodTypeCode", DbType.AnsiString, Value, [arithOperator])
            End Set
        End Property

        Public Property PricingPeriodTypeDescription(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PricingPeriodType.TABLE_NAME, PricingPeriodType.DISPLAY_FIELDNAME, "")
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, PricingPeriodType.DISPLAY_FIELDNAME, DbType.AnsiString, Value, [arithOperator])
            End Set
        End Property

        Public Property DeletedDate(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PricingPeriodType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, [arithOperator])
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate in a single call, as an alternative to one-sided
        ''' conditions such as the "&gt;=" used by the ByDeletedDate helpers.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PricingPeriodType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PricingPeriodType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, [arithOperator])
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PricingPeriodType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary equality on the row version; IsTimeStampCurrent pairs it with the id so that the
        ''' query matches only an unchanged row.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional [arithOperator] As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PricingPeriodType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set
                SetFilter(PricingPeriodType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, [arithOperator])
            End Set
        End Property

#End Region 'Filter Parameter Declaration

    End Class

#End Region 'Filter Arguments Class


#Region "ListAs Field Names"

    ''' <summary>
    ''' Id and PricingPeriodTypeId both name the key column. ToArray gives the columns in the order
    ''' of mDataTableInit and feeds InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PricingPeriodTypeId"
        Public Const PricingPeriodTypeId As String = "PricingPeriodTypeId"
        Public Const PricingPeriodTypeCode As String = "PricingPeriodTypeCode"
        Public Const PricingPeriodTypeDescription As String = "PricingPeriodTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Shared Function ToArray() As String()
            Return {PricingPeriodType.FieldNames.PricingPeriodTypeId,
                    PricingPeriodType.FieldNames.PricingPeriodTypeCode,
                    PricingPeriodType.FieldNames.PricingPeriodTypeDescription,
                    PricingPeriodType.FieldNames.DeletedDate,
                    PricingPeriodType.FieldNames.CreatedDateTime,
                    PricingPeriodType.FieldNames.ConcurTimeStamp}
        End Function

        ''' <summary>
        ''' The full-record SELECT used by the object-list methods; it must stay identical in
        ''' columns to GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PricingPeriodTypeId, PricingPeriodTypeCode, PricingPeriodTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PricingPeriodType]"
    End Class

#End Region 'ListAs Field Names

End Class
