' Maps rows of the [dbo].[InvoiceNumberFormat] table onto a business object whose state lives in
' one DataRow, mDataRow, with typed properties reading and writing its columns. Save, delete, list
' and generic-operation methods branch on mSysArgs.ClientType: Web and Mobile clients hand the
' work to mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through
' base-class helpers inside mDbTransaction. The nested FilterArguments class collects column
' filters that the open, exists, count, list and delete methods turn into WHERE clauses, and
' FieldNames supplies the column names used throughout. On the local path a save runs validation,
' a change check, an insert or update command, read-back of the new id and concurrency stamp,
' audit, AcceptChanges and broadcast, in that order. OldId, mbIsNew and the ConcurTimeStamp column
' together decide whether the next save inserts or updates and which row version it may overwrite.
Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

<DataContract()>
Partial Public Class InvoiceNumberFormat
    Inherits BaseBusinessClass

#Region "Class Members"
    ''' <summary>
    ''' Serves as the DataRow column name, the SQL column and parameter name in the insert, and the
    ''' value of FindMember and DisplayMember, so it must match the real column name exactly.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InvoiceNumberFormatDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which feeds the text of the delete error message.
    ''' </summary>
    Public Const ClassNameToText As String = "Invoice Number Format"

    'The [TableName] is the AS400 and the mapping. Widen to include schema.
    Public Const TABLE_NAME As String = "[dbo].[InvoiceNumberFormat]"

    'Used by Validate record. For some tables there are unique key(s), so we would not want a key to exist in the database.
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " Where possible use the following Static Read only Strings to define the SQL base statements - to avoid runtime costs of concatenations "
    ''' <summary>
    ''' The description column is aliased to a spaced header for grid display; ListAsDataTable
    ''' combines this text with a WHERE built from the filters and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InvoiceNumberFormatId, InvoiceNumberFormatDescription As [Invoice Number Format Description] FROM [dbo].[InvoiceNumberFormat]"
    ''' <summary>
    ''' Starts with a space because it is joined straight onto the preceding SQL text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceNumberFormatDescription"
#End Region

#Region "Base Override Functions"

#Region " Create Instance of FilterArguments and return as IFilterArguments"
    ''' <summary>
    ''' Lets base-class code obtain a filter object typed for this table; the returned instance
    ''' already carries the default deleted-date parameter added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region " Return the property field name for this object type"
    ''' <summary>
    ''' Translates a property member into its column name for filter expressions, e.g. a member
    ''' named "ID" yields "InvoiceNumberFormatId" and DISPLAY_FIELDNAME yields the description
    ''' column. A member not listed raises NotSupportedException, so a new property that should be
    ''' filterable needs its own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return InvoiceNumberFormat.FieldNames.InvoiceNumberFormatDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Override so we remember to implement it if we change our mind about
    ''' disabling all the generic user interface code
    ''' </summary>
    ''' <remarks>
    ''' For all entities that support some level of data modification (insert, update, delete) SetGenericEnabled
    ''' should be overriden, thsi will ensure we build with no warnings. The only time this should be set to
    ''' false by the developer is (i) external dataprovider or (ii) for a badly named database table which 
    ''' didn't map to a useful class name or (iii) when we have decided to only implement a custom user interface
    ''' </remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Returning False turns off the generic user interface for this entity.
            Return False
        End Get
    End Property
#End Region

#Region "Disposing"
#End Region

#Region " Use Build in dBaseObject Dispose Methods - Dispose and Finalise should not be overridden if possible to avoid duplicated code"
#End Region

#Region "Base Properties"
#Region " Standard Overridden ToString function "
    ''' <summary>
    ''' Returns the description text through UniqueDescription, so lists and messages that call
    ''' ToString show the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

#Region " A Short description which can be used to uniquely identify a record ( eg for error messages ) using the primary fields "
    ''' <summary>
    ''' Builds the identifying text from the description column; a record whose description is
    ''' "Increment" yields "Increment".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sReturn As New StringBuilder

            If sReturn.Length > 0 Then sReturn.Append(", ")
            sReturn.Append(Me.InvoiceNumberFormatDescription)

            Return sReturn.ToString

        End Get
    End Property
#End Region

#Region " Used by Find Menu Option for user specified search of a field"

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " Primary key field name"
    ''' <summary>
    ''' The primary key and the lookup ValueMember are both the id column, so combo lists bind their
    ''' value to InvoiceNumberFormatId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return Me.FieldNames.Id
        End Get
    End Property
#End Region

#Region " Lookup list ( ValueMember ) for Identifier"
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return Me.FieldNames.Id
        End Get
    End Property
#End Region

#Region " Lookup list ( DisplayMember ) for Description"

    ''' <summary>
    ''' Pairs with ValueMember: lookups display the description column while storing the id.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " Override to return Mapped TableName "
    ''' <summary>
    ''' The same schema-qualified name used by the RadPropertyKey attributes and by every
    ''' FilterArguments filter.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " Community Called to check if Object has been Updated "
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#End Region

#Region "Properties"

#Region "Identifiers"

    ''' <summary>
    ''' The getter turns DBNull into 0, which is the value OpenRecord and DeleteRecord test for as
    ''' "no id specified"; the setter stores DBNull when given Nothing or DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object   'Could have deleted unique element replaced by this, but no need
        Get
            If IsDBNull(mDataRow(Me.FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(Me.FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(Me.FieldNames.Id) = System.DBNull.Value
            Else
                mDataRow(Me.FieldNames.Id) = Value
            End If
        End Set
    End Property

#End Region

#Region "Column Properties"

    ''' <summary>
    ''' The column defaults to an empty string in mDataTableInit, so a new record reads as "" rather
    ''' than DBNull. The setter trims, so "  Monthly " is stored as "Monthly" and the duplicate
    ''' check in ValidateRecordUsingDatabase compares the trimmed text; Trim of Nothing gives "".
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, "InvoiceNumberFormatDescription"), DataType(DataType.MultilineText), Required(ErrorMessage:="Description is required")> Public Property InvoiceNumberFormatDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Writing this property also keeps RecordIsDeleted in step with the stored date, so the flag
    ''' and the column change together.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(Me.FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)

            ' DateTime.MinValue and Constants.EmptyDateValue both mean "not deleted"; normalising
            ' to the constant keeps a single stored form for the active state.
            If Value.Equals(System.DateTime.MinValue) Then
                Value = Constants.EmptyDateValue
            End If

            ' Any date other than the empty constant marks the object as deleted; setting the
            ' empty constant, as ReActivateRecord does, clears the flag.
            If Value <> Constants.EmptyDateValue Then
                RecordIsDeleted = True
            Else
                RecordIsDeleted = False
            End If

            mDataRow(Me.FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' AddNew sets this column from the local clock, but the insert command does not include it, so
    ''' the stored value comes from the database side. For DBNull the getter returns Nothing, which
    ''' for a Date is DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(Me.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(Me.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Holds the row-version bytes read back after each save; the update command sends them in its
    ''' WHERE clause and IsTimeStampCurrent compares them with the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(Me.FieldNames.ConcurTimeStamp)) Then Return Nothing 'Return Null for time-stamp if this is a New unsaved record
            Return CType(mDataRow(Me.FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow(Me.FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#End Region

#Region "Base Methods"
    ''' <summary>
    ''' Puts the object into the unsaved state: mbIsNew makes the next save an insert, and a fresh
    ''' row replaces the old one. The row has to be created before its columns are written;
    ''' CreatedDateTime gets the current local time and DeletedDate the empty constant, so the new
    ''' record starts active.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0  'must be the same as New
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow(Me.FieldNames.CreatedDateTime) = System.DateTime.Now()
        mDataRow(Me.FieldNames.DeletedDate) = Constants.EmptyDateValue


    End Sub

    ''' <summary>
    ''' Keeps the current column values but turns the object into an unsaved copy: with mbIsNew set
    ''' and Id zeroed, the next SaveRecord runs the insert and reads back a fresh id. The existing
    ''' ConcurTimeStamp stays in the row, but the insert treats that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True

        OldId = 0 'must be the same as New

        mDataRow(Me.FieldNames.Id) = 0

    End Sub


#Region "Record Enquiry Functions"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        'Exists the base overload
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query; otherwise the value goes through CInt, so a
    ''' non-numeric value throws before any database work.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean 'By ID
        If IsDBNull(value) Then Return False
        Dim lFilters As New FilterArguments

        With lFilters
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.RecordExists(lFilters)
    End Function

#End Region

#Region "Create DataRow for this Entity"
    ''' <summary>
    ''' Builds an empty row from a separate new instance's table to act as the current state, then
    ''' lets the base overload fill the caller's row using this table's field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        'Get current state of record
        Dim drCurrent As DataRow = New InvoiceNumberFormat(mSysArgs, mDbTransaction).mDataTable.NewRow

        'Update data
        InitDataRow(dataRow, drCurrent, InvoiceNumberFormat.FieldNames.ToArray)

    End Sub
#End Region

#Region "Code Enquiry Functions"

    ''' <summary>
    ''' Fixes the generic key type to Integer to match the identity column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Use Generic versions where possible to avoid repeated code "

    ''' <summary>
    ''' Returns the same ordered list InitDataRow uses: id, description, deleted date, created date,
    ''' stamp.
    ''' </summary>
    Public Overloads Overrides Function GetFieldNames() As String()
        Return InvoiceNumberFormat.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 returns an Error result without a database query; because CInt(Nothing) is 0, a
    ''' Nothing id takes the same path. Any other value becomes an equality filter on the id.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.") 'NO DB HIT IF BLANK KEY
        End If

        Dim lFilters As New FilterArguments
        With lFilters
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(lFilters)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact description match; the filter also holds the default deleted-date parameter
    ''' from the FilterArguments constructor alongside the description.
    ''' </summary>
    Public Overloads Function OpenRecordByInvoiceNumberFormatDescription(ByVal invoiceNumberFormatDescription As String) As IMethodResult
        Dim lFilters As New FilterArguments
        With lFilters
            .ClearFilterParameters()
            .InvoiceNumberFormatDescription() = invoiceNumberFormatDescription
        End With

        Return Me.OpenRecordByFilterArguments(lFilters)
    End Function

    ''' <summary>
    ''' Same filter shape as OpenRecordByInvoiceNumberFormatDescription, but only asks whether a
    ''' match exists.
    ''' </summary>
    Public Overloads Function RecordExistsForInvoiceNumberFormatDescription(ByVal invoiceNumberFormatDescription As String) As Boolean
        Dim lFilters As New FilterArguments
        With lFilters
            .ClearFilterParameters()
            .InvoiceNumberFormatDescription() = invoiceNumberFormatDescription
        End With

        Return RecordExists(lFilters)
    End Function

#End Region

#Region "Record Save"
    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function 'SaveRecord

    ''' <summary>
    ''' Does the back-end Save, without broadcasting events if necessary
    ''' </summary>
    ''' <param name="broadCastEvents">boolean operator</param>
    ''' <returns>Method Result</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim SaveMethodResult As IMethodResult = New MethodResult()
        ' The chosen action, Add for a new record and Update otherwise, is used both for the
        ' broadcast and, on the local path, for SaveRecordAudit.
        Dim soundEvents As IObjectEvents.zalbeRexAction

        'set the variable to send to the other screens
        If mbIsNew Then
            soundEvents = IObjectEvents.zalbeRexAction.Add
        Else
            soundEvents = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web and mobile clients hand the whole save to DalvaVanProvider. No local validation, SQL
        ' or audit runs on that path, and events are broadcast only when the provider reports
        ' success.
        Select Case mSysArgs.ClientType
            ' On this path the provider result decides the outcome: True gives OK and an optional
            ' broadcast, False gives Failed.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                'create a new method result
                Dim lMethodResultValue As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, lMethodResultValue.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(soundEvents, Me.ID)
                    End If
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.OK
                Else
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return lMethodResultValue

            Case Else

                'No ReOpen is required unless the save affects no records.
                ReOpenRequired = False

                'Run Validations.
                Dim lValidationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks append to the same list as ValidateRecord, so a blank
                ' description, a duplicate description and a stale stamp can all be reported
                ' together; any entry stops the save before SQL runs.
                ValidateRecordUsingDatabase(lValidationResults)
                If lValidationResults.Count > 0 Then
                    Return New MethodResult(lValidationResults)
                End If

                ' With nothing changed the method returns OK without SQL, audit or broadcast, and
                ' mbIsNew and OldId stay as they were.
                If HasChanges() = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Try

                    'If this reached there should be no validation issues or errors
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the update's WHERE on id and stamp matched nothing,
                    ' e.g. another save changed the stamp after this object was opened;
                    ' ReOpenRequired tells the caller to reload before retrying.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        'only if the record is not created
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffected)
                    End If

                    If mbIsNew Then
                        ' The insert batch writes SCOPE_IDENTITY into the ReturnId output
                        ' parameter; copying it into the row gives the object its new database id.
                        mDataRow(Me.FieldNames.Id) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    If Me.FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Storing the stamp returned by the batch makes the next update's WHERE
                        ' match the row just written.
                        mDataRow(Me.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, Me.FieldNames.ConcurTimeStamp)
                    End If

                    SaveRecordAudit(soundEvents)

                    ' DataRow.AcceptChanges makes the current values the original ones and marks
                    ' the row Unchanged.
                    mDataRow.AcceptChanges()

                    'Broadcast New Save Event
                    If broadCastEvents Then
                        Me.Broadcast(soundEvents, Me.ID)
                    End If

                    ' OldId must follow the saved id because CreateUpdateDbCommand and
                    ' IsTimeStampCurrent look the row up by OldId; clearing mbIsNew makes the next
                    ' save an update.
                    Me.OldId = Me.ID
                    mbIsNew = False

                    SaveMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Catch exSql As Exception
                    ' Any exception raised while building or running the command is returned as a
                    ' failed result rather than thrown.
                    SaveMethodResult = New MethodResult("Error Saving Invoice Number Format", exSql)
                End Try

                Return SaveMethodResult

        End Select

    End Function
#End Region

#Region "Save Checked List Data"

    ''' <summary>
    ''' Web and Mobile clients delegate to the provider. Locally, the checked values are processed
    ''' first and then the unchecked ones, and the first non-OK save or delete result is returned at
    ''' once, leaving later values unprocessed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                'create a new method result
                Dim lMethodResultValue As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, lMethodResultValue.ErrorMessage) Then
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.OK
                Else
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return lMethodResultValue

            Case Else

                ' CInt throws if parentId cannot be converted to an integer, before any array is
                ' read.
                Dim intParentId As Integer = CInt(parentId)

                Dim i As Integer


                'Create instance of FilterArguments
                Dim filterArgs As New FilterArguments

                With filterArgs

                    'First check for the checked values
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim SaveRecordResult As IMethodResult = SaveRecord(False)
                            If SaveRecordResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return SaveRecordResult
                            End If
                        End If
                    Next

                    'Then check for the unchecked values
                    For i = 0 To unCheckedValues.Length - 1
                        Dim uncheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        ' Each unchecked value is used as an id filter; when a row with that id
                        ' exists it is deleted.
                        .Id = uncheckedValue
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, which also
                            ' skips the "already deleted" early return in any later DeleteRecord
                            ' call on this object.
                            EnforceDelete = True
                            Dim DeleteRecordByFilterArgumentsResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If DeleteRecordByFilterArgumentsResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return DeleteRecordByFilterArgumentsResult
                            End If
                        End If
                    Next

                End With

                'This return is no error condition
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select
    End Function


#End Region

#Region " Data Save functions"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command choice follows mbIsNew while the timestamp parameter direction follows
    ''' bIsInsert, so callers must pass a flag equal to mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim dbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand

    End Function

    ''' <summary>
    ''' Create the DbCommand for INSERT 
    ''' </summary>  
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        'Build SQL Statement
        Dim sSQL_Statement As New StringBuilder
        sSQL_Statement.Append("INSERT INTO [dbo].[InvoiceNumberFormat](")
        sSQL_Statement.Append(DISPLAY_FIELDNAME)
        sSQL_Statement.Append(", " & Me.FieldNames.DeletedDate)
        sSQL_Statement.Append(") VALUES(")
        sSQL_Statement.Append(" @" & DISPLAY_FIELDNAME)
        sSQL_Statement.Append(", @" & Me.FieldNames.DeletedDate)
        ' The second statement of the batch reads the new identity and its stamp back into output
        ' parameters; SCOPE_IDENTITY limits the lookup to the identity created by this insert.
        ' CreatedDateTime and the id are not in the column list.
        sSQL_Statement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & Me.FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat] WHERE " & Me.FieldNames.Id & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL_Statement.ToString)

    End Function

    ''' <summary>
    ''' Create the DbCommand for UPDATE
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        'Build SQL Statement
        Dim sSQL_Statement As New StringBuilder
        sSQL_Statement.Append("UPDATE [dbo].[InvoiceNumberFormat] SET ")
        ' The SET list comes from the base class via SaveRecordUpdateSQLGet.
        sSQL_Statement.Append(SaveRecordUpdateSQLGet())
        ' Matching on both id and stamp makes the update affect no rows when the stored stamp
        ' differs, which SaveRecord reports as NoRecordsAffected.
        sSQL_Statement.Append(" WHERE " & Me.FieldNames.Id & " = @WhereId AND " & Me.FieldNames.ConcurTimeStamp & " = @" & Me.FieldNames.ConcurTimeStamp)
        ' After the update, ReturnId echoes @WhereId and the new stamp is read back so the object
        ' can be saved again.
        sSQL_Statement.Append("; SELECT @ReturnId=@WhereId, @" & Me.FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat] WHERE " & Me.FieldNames.Id & "=@WhereId")

        Dim dbCommand As System.Data.Common.DbCommand

        dbCommand = myDb.GetSqlStringCommand(sSQL_Statement.ToString)

        ' The row is located by OldId rather than ID, so the update targets the row that was
        ' opened even if ID was changed in memory.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names equal the column names, matching the @-placeholders that both the insert
        ' and the update text use.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.InvoiceNumberFormatDescription)
        myDb.AddInParameter(myDbCommand, Me.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)


        ' Added straight onto the SqlCommand so the direction and the 14-byte binary size can be
        ' set; DirectCast throws InvalidCastException if the command is not a SqlCommand.
        Dim p As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' A new row has no stamp yet, so the parameter only receives; an update sends the
            ' current stamp for its WHERE clause and receives the new one.
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' Both the insert and update batches assign @ReturnId, so the output parameter is added in
        ' both cases.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region "Validation Functions"

    ''' <summary>
    ''' Returns an empty list when the description is present; SaveRecord treats any entry as a
    ''' reason to stop. Nothing and "" both fail the check.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)
        'Note: no need to reproduce requirements validation

        'Apply Other Validation Rules Here...
        If String.IsNullOrEmpty(Me.InvoiceNumberFormatDescription) Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.InvoiceNumberFormatDescription, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same description, excluding this id, e.g. saving id 7 as
    ''' "Increment" counts rows with that description and an id other than 7; a count above zero
    ''' adds the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim lFilters As New FilterArguments
        With lFilters
            .ClearFilterParameters()
            .InvoiceNumberFormatDescription() = Me.InvoiceNumberFormatDescription
            .Id("<>") = CInt(Me.ID)
        End With


        If Me.RecordCount(lFilters) > 0 Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.InvoiceNumberFormatDescription, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Checked even when the duplicate error was already added, so both problems reach the
        ' caller in one result.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with the stamp held in memory and hands the filter to the
    ''' base overload for the database comparison.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        'Main Table not using time stamps
        If Me.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp 'Req when going to DB
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function


#End Region

#Region "Delete Record by ID"
    ''' <summary>
    ''' value.Equals(0) matches a boxed Integer zero; a Long 0 or the string "0" is not equal to an
    ''' Integer and continues. Web and Mobile clients delegate to the provider and broadcast only
    ''' when it reports success.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where InvoiceNumberFormatId has not been specified.") 'NO DB HIT IF NO ID SPECIFIED
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                'create a new method result
                Dim lMethodResultValue As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, lMethodResultValue.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.OK
                Else
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return lMethodResultValue

            Case Else

                ' Local steps run in this order: reopen the record, return OK early if it is
                ' already deleted before the server date and EnforceDelete is off, run
                ' DeleteRecordOK, delete children, delete the row, mark the object deleted, audit,
                ' broadcast. The first non-OK result from the reopen, check or child step is
                ' returned at once.
                Try

                    Dim MethodResultValue As IMethodResult


                    'First Reopen the object
                    'Ensures we are deleting the most up-to-date record
                    MethodResultValue = Me.OpenRecord(value)

                    'Prevent Delete if already deleted and deleted pass the cut-off point
                    If MethodResultValue.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not Me.EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                    'If there are any errors then exit with the error and dont continue
                    If MethodResultValue.Result <> IMethodResult.MethodResultStatus.OK Then Return MethodResultValue

                    'General and Object Specific Checks for Delete Potential OK
                    'This returns "Error" or "Warning" and makes sure we cant get past here until the user forces the Delete, or all the problems are fixed
                    MethodResultValue = DeleteRecordOK(value, True)

                    'If there are any errors then exit with the error and dont continue
                    If MethodResultValue.Result <> IMethodResult.MethodResultStatus.OK Then Return MethodResultValue

                    'If here there can be no errors so we can delete!
                    MethodResultValue = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    'If there are any errors then exit with the error and dont continue
                    If MethodResultValue.Result <> IMethodResult.MethodResultStatus.OK Then Return MethodResultValue

                    'Create instance of FilterArguments
                    Dim filterArgs As New FilterArguments

                    ' The delete filter is reduced to the id alone after clearing, so the command
                    ' targets the single requested row.
                    With filterArgs
                        filterArgs.ClearFilterParameters()
                        .Id() = CInt(value)
                    End With

                    'Using statement ensures disposable object is correctly disposed
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' CreateDeleteDbCommand from the base class builds the command from the
                        ' filter; the number of affected rows is not inspected here.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    'This sets the object as deleted
                    RecordIsDeleted = True

                    'Audit Logging
                    DeleteRecordAudit()

                    'Broadcast Delete Event
                    If broadCastEvents Then
                        ' The broadcast carries the id that was passed in.
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    'Return Success
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch exSql As Exception

                    ' SQL Server error 547 is passed to
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage for a readable
                    ' message; every other exception gets a generic message that includes its
                    ' text.
                    If TypeOf exSql Is SqlException Then
                        If CType(exSql, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exSql.Message), exSql)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Invoice Number Format' Record: " & exSql.Message, exSql)
                End Try

        End Select

    End Function
#End Region

#Region "Delete Record OK Test"
    ''' <summary>
    ''' Web and Mobile results start as Error and turn OK only when the provider returns True. The
    ''' local path has no table-specific checks: it returns early when the result carries an error
    ''' message, returns OK when ignoreWarnings is True, returns early on a warning message, and
    ''' otherwise sets the result to OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                'create a new method result
                Dim lMethodResultValue As New MethodResult(IMethodResult.MethodResultStatus.Error)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, lMethodResultValue.ErrorMessage, lMethodResultValue.WarningMessage, ignoreWarnings) Then
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.OK
                Else
                    lMethodResultValue.Result = IMethodResult.MethodResultStatus.Error
                End If

                Return lMethodResultValue

            Case Else

                Dim lMethodResultValue As New MethodResult(IMethodResult.MethodResultStatus.Error)

                Dim sClassDescriptionAsWords As String = Me.ClassNameAsWords

                If Len(lMethodResultValue.ErrorMessage) > 0 Then
                    Return lMethodResultValue
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(lMethodResultValue.WarningMessage) > 0 Then
                    Return lMethodResultValue
                End If

                lMethodResultValue.Result = IMethodResult.MethodResultStatus.OK

                Return lMethodResultValue

        End Select

    End Function
#End Region

#Region "Delete Records by Ids"

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base routine a new instance built from mSysArgs alone, so that instance is not
        ' given this object's mDbTransaction.
        Return Me.DeleteRecordsByIds(New InvoiceNumberFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region "Delete All Records"

    ''' <summary>
    ''' The new filter holds only the default deleted-date parameter added by the FilterArguments
    ''' constructor; both flags passed to the base routine are False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Create instance of FilterArguments
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region "Delete Child Records"

    ''' <summary>
    ''' No child tables are handled here, so the method returns OK and DeleteRecord proceeds to
    ''' delete the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch expSql As Exception
            Return New MethodResult("Error deleting child records for Invoice Number Format", expSql)
        End Try
    End Function

#End Region

#Region "Define Filter Arguments for Delete"

    Private Function GetDeleteFilterArguments() As FilterArguments
        'Create instance of FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete = True Then Call filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function
#End Region

#Region "ReActivate Records"
    ''' <summary>
    ''' Works on a separate instance so this object's row and stamp stay untouched. A failed open or
    ''' save throws ApplicationException with the result's message. The deleted date minus one
    ''' minute is passed to the child step, e.g. a deletion at 10:15:00 passes 10:14:00.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If Me.FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        'Using a separate object instance ensures we dont mess with the current data for operations like SaveConcur
        Dim MyclsNew As New InvoiceNumberFormat(mSysArgs, mDbTransaction)
        Dim lMethodResult As IMethodResult
        'Open any records which may be deleted with the same Id
        lMethodResult = MyclsNew.OpenRecord(value)
        If lMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(lMethodResult.ErrorMessage)
        End If
        'Reactivate Record
        Dim lOriginalDeletedDate As Date = MyclsNew.DeletedDate.AddMinutes(-1) 'Allow for differences in time stored in the DeletedDate field and time-stamp
        MyclsNew.DeletedDate = Constants.EmptyDateValue 'mark as not deleted
        lMethodResult = MyclsNew.SaveRecord
        If lMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(lMethodResult.ErrorMessage)
        End If

        'ReActivate Child Records
        ReActivateChildRecords(value, lOriginalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child records are reactivated for this entity.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
#End Region

#End Region

#Region "Detail Collections"
    ''' <summary>
    ''' Uses a new FilterArguments, so the default deleted-date parameter applies to the query.
    ''' </summary>
    Public Function InvoiceNumberFormats() As IQueryable(Of InvoiceNumberFormat)
        Return InvoiceNumberFormats(New FilterArguments)
    End Function

#End Region

#Region "Fetching Data Methods"

#Region " Non Generic Detail Collection  "

    ''' <summary>
    ''' Runs the select with the filters, wraps each returned row in its own instance sharing this
    ''' transaction, and returns the array through AsQueryable; further LINQ over the result runs in
    ''' memory.
    ''' </summary>
    Private Function InvoiceNumberFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of InvoiceNumberFormat)

        Dim arrDetails As New List(Of InvoiceNumberFormat)

        Dim dt As DataTable
        Dim cls As InvoiceNumberFormat

        Dim selectSql As String = "SELECT  InvoiceNumberFormatId, InvoiceNumberFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat]"
        Dim orderBySql As String = String.Empty

        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dr As DataRow In dt.Rows
            cls = New InvoiceNumberFormat(mSysArgs, mDbTransaction)
            cls.OpenRecordByDataRow(dr)
            arrDetails.Add(cls)
        Next

        Return arrDetails.ToArray.AsQueryable
    End Function
#End Region

#Region " Generic Fetch Methods"
    ''' <summary>
    ''' Starts from a new FilterArguments, so the default deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New InvoiceNumberFormat.FilterArguments)
    End Function

    ''' <summary>
    ''' Locally only an empty OptionalStringArgument is accepted; in a VB Select Case a Nothing
    ''' string compares equal to "", so Nothing is accepted as well, and any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                'create a new method result
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sql As String
                Dim orderBy As String
                Dim groupBy As String

                ' ListAsDataTable to adopt the querymode.  Future implementation of a queryMode variable to change the select statement
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The filter collection becomes the WHERE text, which CreateCommand joins with the
                ' select, group and order parts.
                Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

                Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBy, groupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New InvoiceNumberFormat.FilterArguments)
    End Function

    ''' <summary>
    ''' This method has no Web or Mobile branch, so it always builds the SQL here. Columns are
    ''' aliased ID and Description and ordered by description ascending; a non-empty
    ''' OptionalStringArgument throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql, orderBy, groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = "" 'don't modify groupBy or orderBy just yet!
                orderBy = ""

                sql = "SELECT  [dbo].[InvoiceNumberFormat].InvoiceNumberFormatId As [ID], [dbo].[InvoiceNumberFormat].InvoiceNumberFormatDescription AS [Description] FROM [dbo].[InvoiceNumberFormat]"

                orderBy = " ORDER BY [dbo].[InvoiceNumberFormat].InvoiceNumberFormatDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBy, groupBy)

    End Function


    ''' <summary>
    ''' Tests whether the row's description is unique within the given DataTable, after mapping the
    ''' field name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {DISPLAY_FIELDNAME}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, which brings in the default
    ''' deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSql, sOrderBy, sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[InvoiceNumberFormat].InvoiceNumberFormatId AS [ID], [dbo].[InvoiceNumberFormat].InvoiceNumberFormatDescription AS [Description], [dbo].[InvoiceNumberFormat].DeletedDate AS [Deleted Date], [dbo].[InvoiceNumberFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InvoiceNumberFormat] "
                sOrderBy = ""


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text built from the filters goes to the base FetchList together with the
        ' caller's orderBySql.
        sGroupBy = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSql, sGroupBy, orderBySql, sOrderBy)

    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so any name throws SystemException naming the fetch and
    ''' the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        'Invalid fetchName value.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function
#End Region

#Region "Generic IDataObject PerformGenericOperation functions"

    ''' <summary>
    ''' Perform a generic operation, return data via szData XML string
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        ' Locally no method names are handled: errmsg is set to name the method and the type, and
        ' the call returns False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                'Add cases for the methodName parameter below calling specific methods in this class or in derived classes.
                Select Case methodName
                    Case Else
                        'Invalid methodName value.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                End Select
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Perform a generic operation, return data via a dataset created by the method called.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        ' Same shape as the string overload: delegated for Web and Mobile, and False with an error
        ' message for every fetch name otherwise.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                'Add cases for the fetchName parameter below calling specific Populate methods in this class or in derived classes.
                Select Case fetchName
                    Case Else
                        'Invalid methodName value.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                End Select
                Return False
        End Select
    End Function

#End Region

#End Region

#Region "List Collection Functions"

    ''' <summary>
    ''' Passes Nothing as the filter, unlike InvoiceNumberFormats(), which passes a new
    ''' FilterArguments carrying the default deleted-date parameter.
    ''' </summary>
    Public Function ListAsInvoiceNumberFormats() As List(Of InvoiceNumberFormat)
        Return ListAsInvoiceNumberFormats(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row wrapping as InvoiceNumberFormats, but returns the List itself instead of
    ''' an IQueryable.
    ''' </summary>
    Private Function ListAsInvoiceNumberFormats(ByVal filterArgs As IFilterArguments) As List(Of InvoiceNumberFormat)

        Dim arrDetails As New List(Of InvoiceNumberFormat)

        Dim dt As DataTable
        Dim cls As InvoiceNumberFormat

        Dim selectSql As String = "SELECT  InvoiceNumberFormatId, InvoiceNumberFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat]"
        Dim orderBySql As String = String.Empty

        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dr As DataRow In dt.Rows
            cls = New InvoiceNumberFormat(mSysArgs, mDbTransaction)
            cls.OpenRecordByDataRow(dr)
            arrDetails.Add(cls)
        Next

        Return arrDetails
    End Function

#End Region

#Region "Querying Collection Functions"


    ''' <summary>
    ''' These ByDeletedDate helpers add a "&gt;=" filter on DeletedDate to a new FilterArguments,
    ''' e.g. passing a cut-off date selects rows deleted on or after it, then call the matching
    ''' list, table, combo or count method.
    ''' </summary>
    Public Function InvoiceNumberFormatsByDeletedDate(value As Date) As IQueryable(Of InvoiceNumberFormat)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.InvoiceNumberFormats(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInvoiceNumberFormatsByDeletedDate(value As Date) As List(Of InvoiceNumberFormat)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsInvoiceNumberFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same "&gt;=" deleted-date filter, returning the row count through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

#Region " Predicate Methods "

#End Region

#Region " Matching Methods "

#End Region

#Region " Query Methods "

#End Region

#End Region

#Region "Public New Methods"

#Region " Constructors "

    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor; the two-argument
    ''' form is the one used internally when an instance must share mDbTransaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

    ''' <summary>
    ''' Runs the base setup first, then sets the display name used in messages and turns on
    ''' deleted-date handling for this entity.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub
    ''' <summary>
    ''' Return the Same Select statement used as default for opening a record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>May be overriden to be more complex if necessary eg Joins</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns as FieldNames.OpenRecordSelect and the list queries; a column
        ' added to the table needs adding in all of them.
        Return "SELECT  InvoiceNumberFormatId, InvoiceNumberFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat]"
    End Function

#Region " Save / Load of Record Data "

    ''' <summary>
    ''' The getter converts the row to a dictionary; the setter creates the row if there is none,
    ''' copies the values in, and derives OldId, mbIsNew and RecordIsDeleted from them. A dictionary
    ''' with id 12 gives OldId 12 and mbIsNew False, so the next save updates row 12; id 0 makes it
    ''' an insert.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))

            'Create the DataRow
            If mDataRow Is Nothing Then
                NewData()
            End If

            'Copy Data into DataRow
            RecordDataToDataRow(Value, mDataRow)


            OldId = Me.ID

            ' Set the Current flag to False, causing a DB update
            mbIsNew = (CInt(mDataRow(Me.FieldNames.Id)) = 0)

            Me.RecordIsDeleted = (Me.DeletedDate) <> Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' The defaults keep the property getters away from DBNull: Id starts at 0, the description at
    ''' "", and DeletedDate at the empty constant. CreatedDateTime has no default, and its getter
    ''' handles DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'Dimension array of Columns
        mDataTable = New DataTable

        With mDataTable
            'Primary Key ID
            Dim col As DataColumn
            col = New DataColumn(Me.FieldNames.Id, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(Me.FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(Me.FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            'TimeStamp needs to be touched on update not insert (Concurrency Add-On)
            col = New DataColumn(Me.FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region

#End Region

#Region "Nested Classes"

    ''' <summary>
    ''' Each property records a filter keyed by table and column through SetFilter, with an optional
    ''' comparison operator that defaults to "=", e.g. .Id("&lt;&gt;") = 7 as used in
    ''' ValidateRecordUsingDatabase. The getters pass 0, "", DateTime.MinValue or Nothing to
    ''' GetFilterValue as the fallback value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InvoiceNumberFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InvoiceNumberFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumberFormatDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Set a range of Datetime DeletedDate  where field falls between 2 dates - to the SECOND</summary>
        ''' <param name="fromDate">A Date instance representing the FromDateTime</param>
        ''' <param name="toDate">A Date instance representing the ToDateTime</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>Set a range of Datetime CreatedDateTime  where field falls between 2 dates - to the SECOND</summary>
        ''' <param name="fromDate">A Date instance representing the FromDateTime</param>
        ''' <param name="toDate">A Date instance representing the ToDateTime</param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Automated Functionality "

        ''' <summary>
        ''' Adds the default deleted-date parameter on construction; the methods above that call
        ''' ClearFilterParameters do so right after construction, before setting their own filters.
        ''' </summary>
        Public Sub New()
            'Add Date Range Filters using base function
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

#End Region

    End Class

#Region "Field Names Class"
    ''' <summary>
    ''' Id and InvoiceNumberFormatId hold the same column name. The ToArray order is the field order
    ''' used by InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "InvoiceNumberFormatId"
        Public Const InvoiceNumberFormatId As String = "InvoiceNumberFormatId"
        Public Const InvoiceNumberFormatDescription As String = "InvoiceNumberFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        '''' <summary>
        '''' Exists solely for outer join select statements
        '''' </summary>
        '''' <remarks></remarks>
        Public Const OpenRecordSelect As String = "SELECT  InvoiceNumberFormatId, InvoiceNumberFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceNumberFormat]"

        Public Shared Function ToArray() As String()
            Return {Id, InvoiceNumberFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' With no explicit values, VB numbers the members from zero: Undefined is 0,
    ''' PoolandGrowerNumber is 1 and Increment is 2.
    ''' </summary>
    Public Enum InvoiceNumberFormatIndex


#Region " OPTION_GROUP Enumerations"


        ''' <summary>
        ''' No desrciption is currently available
        ''' </summary>
        ''' <remarks></remarks>
        [Undefined]

        ''' <summary>
        ''' No desrciption is currently available
        ''' </summary>
        ''' <remarks></remarks>
        [PoolandGrowerNumber]

        ''' <summary>
        ''' No desrciption is currently available
        ''' </summary>
        ''' <remarks></remarks>
        [Increment]


#End Region

    End Enum

#End Region

#End Region

End Class
