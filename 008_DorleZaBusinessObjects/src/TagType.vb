' Maps rows of [dbo].[TagType] (code, description, deleted date, creation time and concurrency
' stamp) onto a business object whose whole state lives in one DataRow, mDataRow, shaped by
' mDataTableInit. Most operations branch on mSysArgs.ClientType: the remote presentation layer and
' Windows client hand the call to DalvaVanProvider, while any other client type builds SQL and
' runs it through Torvovia.Core.Data on mDb inside mDbTransaction. On that path a save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or UPDATE whose output
' parameters write the new id and ConcurTimeStamp back into the row, then AcceptChanges and an
' optional broadcast. A non-empty DeletedDate marks a record inactive, and ReActivateRecord clears
' it. The nested FilterArguments class builds the criteria that the open, exists, count, list and
' delete methods pass to the base class.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Diagnostics.CodeAnalysis
Imports DorleZa.BusinessObjects.My.Resources
Imports System.Data.SqlClient
Imports System.Data.Common

<DataContract>
Public Class TagType
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Constants"
    ''' <summary>
    ''' Serves both as the table in the hand-written SQL and as the table key under which
    ''' FilterArguments and the RadPropertyKey attributes register columns, so the bracketed form
    ''' must match in both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TagType]"
    ''' <summary>
    ''' Doubles as the description column name, the DisplayMember, the filter column and the
    ''' property name matched in GetPropertysFieldName, so renaming it renames the column everywhere
    ''' at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TagTypeDescription"
    Public Const ClassNameToText As String = "Tag Type"

#End Region
#Region "Member Variables"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the loaded stamp no longer matches the stored row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Aliases the columns with spaced display headings for grid lists; ListAsDataTable combines it
    ''' with the WHERE built from the filter and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TagTypeId, TagTypeCode As [Tag Type Code], TagTypeDescription As [Tag Type Description] FROM [dbo].[TagType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TagTypeDescription"

#End Region

#Region "Public Enums for Constants"

    ''' <summary>
    ''' Undefined is 0, the same value the TagTypeId column defaults to in an unsaved row.
    ''' </summary>
    Public Enum TagTypeIndex
        Undefined = 0
        PackagingTag = 1
        ProductTag = 2
    End Enum
#End Region

#Region "Class Specific Filter Args"
    ''' <summary>
    ''' Lets base-class code that creates filters get this class's FilterArguments, with its typed
    ''' column properties, instead of a generic one.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Each setter records a criterion on TABLE_NAME plus a column, with a DbType and a comparison
    ''' operator that defaults to "=", and each getter reads it back with a fallback when unset. The
    ''' optional index allows forms such as .Id("&lt;&gt;") = 5, which ValidateRecordUsingDatabase
    ''' uses to exclude the current row.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no Id criterion has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TagTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TagTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TagTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TagTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Code and description criteria are sent as AnsiString, whereas
                ' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String.
                SetFilter(TABLE_NAME, "TagTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TagTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback when no DeletedDate criterion exists.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a criterion bounded by fromDate and toDate on DeletedDate through the base
        ''' SetDateRange rather than through a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this together with Id so that the check matches one id and one
        ''' stamp at the same time.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter. Most
            ' callers in this class call ClearFilterParameters before adding their own criteria;
            ' TagTypes(), DeleteAllRecords, the parameterless list overloads and the ByDeletedDate
            ' helpers do not.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#Region "Public Shared Properties and Methods"


    ''' <summary>
    ''' Translates a property's member name into its column for filter expressions. "ID" maps to
    ''' TagTypeId, and the description maps through DISPLAY_FIELDNAME because the property and
    ''' column share that name. Any other member, for example ToString, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "TagTypeId"
            Case "TagTypeCode"
                Return "TagTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Column-name constants; Id and TagTypeId are the same string, so code may use either
    ''' spelling.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TagTypeId"
        Public Const TagTypeId As String = "TagTypeId"
        Public Const TagTypeCode As String = "TagTypeCode"
        Public Const TagTypeDescription As String = "TagTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Holds the same column list as GetOpenRecordSelect, TagTypes and ListAsTagTypes; a column
        ''' added to the table has to be added to each of these texts.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TagTypeId, TagTypeCode, TagTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TagType]"

        ''' <summary>
        ''' Lists each column once, leaving out the Id alias so there are no duplicates, in the
        ''' order mDataTableInit adds them; InitDataRow and GetFieldNames both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TagTypeId, TagTypeCode, TagTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "Common Properties and Methods"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returns False unconditionally for this type.
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String

        ' Yields the trimmed TagTypeCode, through UniqueDescription.
        Return UniqueDescription

    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the separator branch is skipped and the result is just
            ' the code; a row with code "PKG" describes itself as "PKG". Appending further
            ' properties before the code would bring the ", " separator into play.
            Dim sb As New Text.StringBuilder
            '    Use as many properites as necessary to distinguis this object from another object of the same type

            If sb.Length > 0 Then

                sb.Append(", ")

            End If

            sb.Append(Me.TagTypeCode)

            Return sb.ToString
        End Get

    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Names the code column, not the id, as the member to search on.
            Return "TagTypeCode"
        End Get
    End Property

#End Region

#Region "Base Property Overrides (Mandetory, all others optional)"

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName, ValueMember and DisplayMember must name columns that
            ' mDataTableInit creates, or binding and key lookups in the base class will find no
            ' such column.
            Return "TagTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TagTypeId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#Region "Properties"


    Public Overrides Property ID() As Object
        Get
            ' An unsaved row reads 0 because the column defaults to 0, and a DBNull key also reads
            ' 0; otherwise the boxed Int32 from the row is returned.
            If IsDBNull(mDataRow("TagTypeId")) Then
                Return 0
            Else
                Return mDataRow("TagTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If value Is Nothing = True OrElse IsDBNull(value) = True Then
                mDataRow("TagTypeId") = DBNull.Value
            Else
                mDataRow("TagTypeId") = value
            End If
        End Set
    End Property

#Region "<<Insert  Member & Collection Member Properties Here>>"

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "TagTypeCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property TagTypeCode() As String
        Get
            ' The column defaults to "" in mDataTableInit, so a freshly created row reads an empty
            ' string rather than failing the CStr conversion.
            Return CStr(mDataRow("TagTypeCode"))
        End Get
        Set(ByVal value As String)
            ' Stores the trimmed value, so " PKG " is saved as "PKG" and an all-space entry
            ' becomes "", which ValidateRecord then rejects.
            mDataRow("TagTypeCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property TagTypeDescription() As String
        Get
            ' Like the code, this column defaults to "" for new rows.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' When set to 1/1/1970, record is Active.  When set to any other date,
    ''' record is Inactive.
    ''' </summary>
    ''' <value>Date record Inactivated; or 1/1/1970 for Active</value>
    ''' <returns>Date record Inactivated; or 1/1/1970 for Active</returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' An unset Date equals Nothing (Date.MinValue) and is normalised to
            ' Constants.EmptyDateValue; only a date other than EmptyDateValue sets
            ' RecordIsDeleted, so the flag always follows the stored value.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row whose CreatedDateTime was never filled in reads
            ' as Date.MinValue, since Nothing converts to that for a Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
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
            ' Returns Nothing until a stamp has been loaded or returned by an insert;
            ' SaveRecordDbCommandCreateAddParameters sends this value on updates.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#End Region


#Region "Core CRUD Functions"

    ''' <summary>
    ''' Initializes the object ready to accept a new record.
    ''' If the object's properties have data binding to a UI 
    ''' this all then become empty
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        ' Order matters: the flags are reset first, then a fresh row replaces mDataRow, and only
        ' then are the defaults written into that new row. mbIsNew makes the next SaveRecord
        ' insert, and OldId 0 keeps any update WHERE from pointing at a previous record.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not among the INSERT columns, so this local clock value exists only
        ' in the in-memory row.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field of the loaded record but zeroes the key and marks the object new, so
        ' the next save inserts a copy; the old ConcurTimeStamp stays in the row but is not sent
        ' on insert, where that parameter is output-only.
        mbIsNew = True
        OldId = 0


        mDataRow("TagTypeId") = 0
    End Sub

    ''' <summary>
    ''' Checks if a record exists using the filterArgs
    ''' </summary>
    ''' <param name="filterArgs">
    ''' Filter Parameter properties specifying the selection criteria
    ''' </param>
    ''' <returns>
    ''' True or False depending on whether record exists
    ''' </returns>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. Any other value goes through CInt, so Nothing searches for id 0
        ' and a non-numeric value throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dt As DataTable
        Dim dr As DataRow

        ' Takes its schema from the mDataTable of a freshly constructed TagType on the same
        ' arguments and transaction, so the blank row has exactly the columns this class defines.
        dt = New TagType(mSysArgs, mDbTransaction).mDataTable

        dr = dt.NewRow
        Me.InitDataRow(dataRow, dr, TagType.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base lookup of an id from a code value, typed as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return TagType.FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Opens a record based on the value of the Primary Key field(s).  Returns True or False depending
    '''  on whether record is found.  
    ''' </summary>
    ''' <param name="value">
    ''' The value of the Primary Key below
    '''  </param>
    ''' <returns>True or False whether record found</returns>
    ''' <remarks>All code specific to this Object to ensures compatibility with Dynamic Languages</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Nothing also converts to 0 here, so a missing id fails with a message instead of
        ' querying; a non-numeric value throws from CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                    "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Open the record (record must be uniquely specified by filter arguments, returning only one record)
    ''' </summary>
    ''' <param name="filterArgs">filterArgs to uniquely specify one record</param>
    ''' <remarks>Only very simple procedure hence code here</remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens by code and relies on codes being unique, which ValidateRecordUsingDatabase checks on
    ''' every server-side save; the argument is not trimmed the way the setter trims stored values.
    ''' </summary>
    Public Function OpenRecordByTagTypeCode(tagTypeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TagTypeCode = tagTypeCode
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Counts deleted rows too only if the base RecordExists ignores the constructor's DeletedDate
    ''' parameter once criteria are cleared; the result reflects whatever the base filter applies.
    ''' </summary>
    Public Function RecordExistsForTagTypeCode(tagTypeCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TagTypeCode = tagTypeCode
        End With

        Return Me.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Save data stored within this object to the database.  Includes both INSERT and UPDATE 
    ''' functionality
    ''' </summary>
    ''' <remarks>Only very simple procedure hence code here</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function


    ''' <summary>
    ''' Save data stored within this object to the database.  Includes both INSERT and UPDATE 
    ''' functionality
    ''' </summary>
    ''' <param name="broadCastEvents">If true generates publishing events.</param>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before saving because mbIsNew is cleared after a successful insert,
        ' and the broadcast must still report Create.
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Create
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If


        ' For remote and Windows clients the provider performs the save; a broadcast follows only
        ' when the provider reports success, and a failure comes back as DatabaseError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Dim result2 As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(action, ID)
                    End If
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result2

            Case Else

                ' Cleared at the start so that only a concurrency failure in this call leaves it
                ' set for the caller.
                Me.ReOpenRequired = False

                'Validation:
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

                'Global validation (using database). Perform any Global Validation tests which require database access
                '  here (as opposed to Presentation server validation methods)
                Me.ValidateRecordUsingDatabase(errors)

                ' Field and database validation errors are returned together before any SQL runs,
                ' so an invalid record leaves the database and mDataRow unchanged.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With nothing changed the method reports success without running SQL,
                ' broadcasting, auditing or clearing mbIsNew.
                If Not [HasChanges] Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If


                Dim myDbCommand As DbCommand

                Try

                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The UPDATE matches on both id and the loaded ConcurTimeStamp, so if another
                    ' save has changed the stamp since loading, no row is touched and the count is
                    ' 0.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'no rows affected indicating a concurrency update violation
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    'IF WE ARE DOING AN INSERT - SELECT THE IDENTITY COLUMN SET IN THE STORE 
                    'PROCEDURE INTO THE ID FIELD IN THE DATAROW
                    If mbIsNew = True Then
                        ' ReturnId is the output parameter the insert batch fills from
                        ' SCOPE_IDENTITY, so the in-memory key now matches the new database row.
                        mDataRow("TagTypeId") =
                            CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    'Transfer parameter value to the record only if the parameter field exists
                    '  (ConcurTimeStamp, ModifiersInitials, LastActivityDate, ModificationNumber)
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Copies the stamp the database just produced into the row, so that the
                        ' next UPDATE's WHERE matches this save and not the earlier one.
                        mDataRow("ConcurTimeStamp") =
                            mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    Me.SaveRecordAudit(action)

                    'AcceptChanges means to amend the Original = with Current Data once it has been 
                    'saved to the database with the DataRowState=Unchanged
                    ' Ie. to mark the DataRowState = Unchanged for the Current record


                    mDataRow.AcceptChanges()

                    'AcceptChanges must be performed BEFORE the Broadcast call below, otherwise any 
                    'operations on the object (for example within the Event Handlers) will overwrite the 
                    'changes stored within the mDataRow in the Current record.  Then when AcceptChanges is 
                    'call HasChanges will return False and the record changes will be lost.

                    'Send out notifications to subscribers (Caller and Broadcast recipients)
                    If broadCastEvents = True Then
                        Me.Broadcast(action, ID)
                    End If

                    ' set the mbIsNew to false
                    OldId = ID
                    ' OldId takes the saved id so that a later update's @WhereId targets this row,
                    ' and clearing mbIsNew makes that later save an UPDATE.
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception, including one from the command, audit or broadcast, is
                    ' returned as a failed result rather than thrown; changes already written into
                    ' mDataRow before the failure remain there.
                    result = New MethodResult("Error Saving Tag Type", ex)

                End Try

                Return result

        End Select

    End Function


#End Region

#Region "Database Savings"
    ''' <summary>
    ''' For remote and Windows clients the provider handles the whole list. Otherwise each checked
    ''' id with no matching row triggers AddNew and a save without broadcast, and each unchecked id
    ''' that still exists is deleted through DeleteRecordsByFilterArguments. The first
    ''' non-successful result is returned at once, and work done for earlier ids is not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Dim result2 As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result2.ErrorMessage) = True Then
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result2

            Case Else


                Dim filterArgs As FilterArguments
                ' parentId must convert to Int32; a non-numeric value throws before either loop
                ' starts.
                Dim parentIdValue As Int32 = CInt(parentId)
                Dim result As IMethodResult

                filterArgs = New FilterArguments()


                With filterArgs

                    'Add Child Records
                    For counter = 0 To checkedValues.Length - 1

                        Dim currentWeighmentId = CInt(checkedValues(counter))
                        .ClearFilterParameters()
                        .Id = currentWeighmentId

                        If Not RecordExists(filterArgs) Then

                            Me.AddNew()

                            result = Me.SaveRecord(False)

                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If


                        End If
                    Next

                    'Remove any child records
                    For counter = 0 To unCheckedValues.Length - 1

                        Dim currentWeighmentId = CInt(unCheckedValues(counter))
                        .ClearFilterParameters()
                        .Id = currentWeighmentId

                        If RecordExists(filterArgs) Then

                            ' EnforceDelete stays True on this object after the loop, so later
                            ' calls such as DeleteRecord see it set.
                            Me.EnforceDelete = True

                            result = Me.DeleteRecordsByFilterArguments(
                                  filterArgs,
                                  False,
                                  True)

                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                                Return result

                            End If


                        End If

                    Next

                End With


                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overrides ReadOnly Property [HasChanges] As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region "Protected SaveRecord Methods"

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand


        ' Chooses INSERT or UPDATE from mbIsNew, while bIsInsert only decides how the stamp
        ' parameter is set up; SaveRecord passes mbIsNew for both, which keeps them consistent.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        ' Inserts only code, description and DeletedDate; the key and ConcurTimeStamp come from
        ' the database and are read back by the trailing SELECT into @ReturnId and
        ' @ConcurTimeStamp.
        sb.Append("INSERT INTO [dbo].[TagType](")

        'Columns
        sb.Append("TagTypeCode")
        sb.Append(", TagTypeDescription")
        sb.Append(", DeletedDate")

        sb.Append(") VALUES(")

        'Parameters
        sb.Append(" @TagTypeCode")
        sb.Append(", @TagTypeDescription")
        sb.Append(", @DeletedDate")

        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TagType] WHERE TagTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[TagType] SET ")

        ' The SET list comes from the base SaveRecordUpdateSQLGet and must use the same @
        ' parameter names that SaveRecordDbCommandCreateAddParameters adds.
        sb.Append(SaveRecordUpdateSQLGet())

        ' Matching on the stamp as well as the id makes a stale save affect no rows, which
        ' SaveRecord turns into ConcurrencyError; the second statement then reads the row's new
        ' stamp back into the InputOutput parameter.
        sb.Append(" WHERE TagTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TagType] WHERE TagTypeId=@WhereId")

        Dim myDbCommand As DbCommand

        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' @WhereId comes from OldId, not from the current ID, so changing the key in mDataRow does
        ' not redirect which row is updated.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names have to match the @ names in both command texts; the description
        ' parameter is named through DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, "TagTypeCode", DbType.String, Me.TagTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.TagTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' The stamp parameter is added through SqlClient directly, so the command must be a
        ' SqlCommand; a command from any other provider makes the cast throw InvalidCastException.
        Dim myParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)


        ' On insert the stamp is output-only; on update it carries the loaded stamp into the WHERE
        ' clause and brings the new stamp back.
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = ConcurTimeStamp
        End If

        ' Filled on insert from SCOPE_IDENTITY and on update from @WhereId; SaveRecord reads it
        ' only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks only for empty values; because the setters trim, a code of "   " arrives here as ""
    ''' and is rejected. The StringLength limits on the properties are not checked in this method.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Field Validation:

        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(TagTypeCode) Then
            result.Add(New ValidateRecordResult("TagTypeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(TagTypeDescription) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return result

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As FilterArguments

        'Check for duplicates (only if field is not mapped to a Parent Field (for a child col in a datagridview)
        filterArgs = New FilterArguments
        ' Looks for another row with the same code. A new record has ID 0, so every row with that
        ' code counts, while a record with id 7 excludes itself through Id <> 7.
        With filterArgs
            .ClearFilterParameters()
            .TagTypeCode = Me.TagTypeCode
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then

            errors.Add(New ValidateRecordResult("TagTypeCode",
                "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If

        'Validate the ConcurencyTimeStamp
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If


    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        ' Checks that a row with OldId still carries the loaded stamp; the base overload decides
        ' the result from this filter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp

        End With

        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "Database Deletes"

    ''' <summary>
    ''' Deletes the record having the value specified in the primary key field.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals succeeds only for a boxed Integer 0, so a Long 0 or the string "0" continues past
        ' this check, and Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
                        "Unable to delete " & Me.ClassNameAsWords & " & record where TagTypeId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            ' For remote and Windows clients the provider decides and performs the delete, and
            ' receives the current EnforceDelete setting.
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.RemotePresentationLayer
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result

            Case Else
                Try

                    result = Me.OpenRecord(value)
                    ' Returns success without deleting anything when the loaded DeletedDate is
                    ' earlier than the server's date and EnforceDelete is off; an OpenRecord
                    ' failure is returned unchanged by the next check.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso ((Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' Passes True for ignoreWarnings whatever the caller supplied, so only errors
                    ' stop the delete at this point.
                    result = Me.DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                        Return result

                    End If

                    'Delete any child data prior to deleting the data record
                    result = Me.DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                        Return result

                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The number of affected rows is not checked, so a row already removed by
                    ' someone else still ends in success.
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)

                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    End Using

                    ' RecordIsDeleted, the audit and the broadcast follow only after the DELETE
                    ' runs without throwing.
                    RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents = True Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception

                    ' A SqlException carrying this Number gets the shared foreign-key
                    ' wording. Every other exception gets the generic delete message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Tag Type' Record: " & ex.Message, ex)

                End Try

        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.RemotePresentationLayer
                ' For remote and Windows clients the provider fills the error and warning messages
                ' and decides the outcome.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else


                ' On this path nothing in the method adds messages, so the checks return early
                ' only if the freshly built result already carries an error or warning;
                ' ignoreWarnings returns success before the warning check is reached.
                Dim sUIName As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return CType(result, IMethodResult)
                End If

                If ignoreWarnings Then

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                End If

                If Len(result.WarningMessage) > 0 Then
                    Return CType(result, IMethodResult)
                End If

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return CType(result, IMethodResult)

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The helper instance gets mSysArgs but not mDbTransaction, so its deletes do not run
        ' inside this object's transaction.
        Return DeleteRecordsByIds(New TagType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' Keeps the constructor's default DeletedDate parameter and adds no other criterion, so
        ' which rows go depends on how the base class applies that default.
        Dim filterArgs As New FilterArguments

        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function


    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            ' TagType defines no child data, so this always reports success; DeleteRecord calls it
            ' before deleting the row itself.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Tag Type", ex)
        End Try

    End Function
    ' DeleteFilterArgs not required when cascade deletes are not being set.

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs
    End Function


#End Region

#Region "Re-Activation of a deleted record"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' After this check, the record is reloaded into a separate instance on the same
        ' transaction, so this object's own row and flags are left untouched.
        If "DeletedDate".Length = 0 Then Exit Sub


        Dim obj As New TagType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        Dim previousDeletedDate As Date = obj.DeletedDate
        ' One minute is taken from the old deletion time before passing it on; a record deleted at
        ' 10:30 hands 10:29 to ReActivateChildRecords.
        previousDeletedDate = previousDeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also clears RecordIsDeleted through the property setter before
        ' the save.
        obj.DeletedDate = Constants.EmptyDateValue

        result = obj.SaveRecord

        ' Failures to open or save surface as InvalidOperationException carrying the result's
        ' message, not as a returned result.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, previousDeletedDate)
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region
#Region "IQueryable List Functions"

    ''' <summary>
    ''' Uses a filter with only the constructor's default parameter and no ORDER BY, so row order is
    ''' whatever the database returns.
    ''' </summary>
    Public Function [TagTypes]() As IQueryable(Of TagType)
        Dim filterArgs As New FilterArguments()

        Return [TagTypes](filterArgs)
    End Function

    Private Function [TagTypes](ByVal filterArgs As IFilterArguments) As IQueryable(Of TagType)
        Dim objs As List(Of TagType) = New List(Of TagType)()
        Dim fetchSql As String = "SELECT  TagTypeId, TagTypeCode, TagTypeDescription, " &
            "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TagType]"
        Dim sOrderBySQL As String = String.Empty
        Dim obj As TagType

        Dim datTable As DataTable

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                                           fetchSql, sOrderBySQL)

            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        End Using

        ' Each row becomes its own TagType, loaded with OpenRecordByDataRow and sharing this
        ' object's arguments and transaction.
        For Each row In datTable.Rows

            obj = New TagType(mSysArgs, mDbTransaction)

            obj.OpenRecordByDataRow(CType(row, System.Data.DataRow))

            objs.Add(obj)

        Next

        ' AsQueryable over an in-memory array means any LINQ operators callers add run in memory,
        ' not as SQL.
        Return objs.ToArray.AsQueryable()

    End Function

#End Region

#Region "Standard List Functions"


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Remote and Windows clients return the provider's table; every other client type falls
        ' through to build SQL here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select


        Dim listSql As String
        Dim orderBy As String
        Dim outerSql As String

        ' VB compares Nothing as equal to "", so a filter with no optional argument also takes the
        ' standard list; any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument

            Case ""
                listSql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                outerSql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sWhere As String

        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sWhere, orderBy, outerSql)
            ListAsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this has no remote-client branch; it always builds SQL returning
    ''' [ID] and [Description] sorted by description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim orderBySql As String
        Dim catchByOverrides As String
        Dim outerFilterSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                catchByOverrides = ""
                orderBySql = ""
                listSql = "SELECT  [dbo].[TagType].TagTypeId As [ID], [dbo].[TagType].TagTypeDescription AS [Description] " &
                          "FROM [dbo].[TagType]"
                orderBySql = " ORDER BY [dbo].[TagType].TagTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        outerFilterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, listSql, outerFilterSql, orderBySql, catchByOverrides)
    End Function

    ''' <summary>
    ''' Reports whether row's TagTypeCode is unique within datTable; GetMappedFieldNames converts
    ''' the column list into that table's field names, and more columns can be added to the array to
    ''' test a combined key.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String

        ReDim fieldNames(0)

        'insert the field names here to test whether required field combination are unique.
        'note two or more field names can be specifed below
        fieldNames(0) = "TagTypeCode"

        fieldNames = GetMappedFieldNames(fieldNames)

        FetchListTestUnique = Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)


    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim catchByOverrides As String = String.Empty

        ' Passes an empty string as the order-by, so this overload applies no explicit ordering.
        Return FetchList(filterArgs, catchByOverrides)

    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced by a new FilterArguments, which brings the constructor's
        ' default DeletedDate parameter with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim fetchSql, catchByOverrides, outerFilterSql As String


        Select Case filterArgs.OptionalStringArgument

            Case ""
                fetchSql = "SELECT [dbo].[TagType].TagTypeId AS [ID], " &
                "[dbo].[TagType].TagTypeCode AS [Code], " &
                "[dbo].[TagType].TagTypeDescription AS [Description], " &
                "[dbo].[TagType].DeletedDate AS [Deleted Date], " &
                "[dbo].[TagType].ConcurTimeStamp AS [Concur Time Stamp] " &
                "FROM [dbo].[TagType] "
                catchByOverrides = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE comes from the filter's criteria, while the caller's orderBySql is passed to
        ' the base FetchList unchanged.
        outerFilterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, fetchSql, outerFilterSql, orderBySql, catchByOverrides)

    End Function


#End Region

#Region "Dataset Fetches and Generic Methods"
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are implemented for server-side clients, so any name throws
                ' NotImplementedException naming the type.
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " &
                          fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No methods are implemented here, so any name returns False with errmsg
                ' describing the unsupported method.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " &
                          methodName & " is not supported for " &
                          Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemotePresentationLayer,
                 ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As with the string overload, any fetch name returns False with errMsg set.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " &
                          fetchName & " is not supported for " &
                          Me.GetType.Name
                        Return False
                End Select
        End Select


    End Function
#End Region
#Region "List As List(of TagType)"

    Public Function ListAsTagTypes() As List(Of TagType)
        ' Passes Nothing as the filter, leaving Torvovia.Core.Data.CreateCommand to build the
        ' query without any FilterArguments, not even the constructor default.
        Return ListAsTagTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as TagTypes, but returns a List rather than an IQueryable.
    ''' </summary>
    Private Function ListAsTagTypes(ByVal filterArgs As IFilterArguments) As List(Of TagType)

        Dim objs As List(Of TagType) = New List(Of TagType)()
        Dim fetchSql As String = "SELECT  TagTypeId, TagTypeCode, TagTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TagType]"
        Dim sOrderBySQL As String = String.Empty
        Dim obj As TagType

        Dim datTable As DataTable

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                                           fetchSql, sOrderBySQL)

            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        End Using

        For Each row In datTable.Rows

            obj = New TagType(mSysArgs, mDbTransaction)

            obj.OpenRecordByDataRow(CType(row, System.Data.DataRow))

            objs.Add(obj)

        Next

        Return objs
    End Function

    Public Function ListAsTagTypesWithProperties(
       ByVal filterArgs As IFilterArguments,
       ByVal propertyList As IEnumerable(Of String)) As List(Of TagType)

        Dim objs As List(Of TagType) = New List(Of TagType)()
        ' The base fetch returns Object and is cast to DataTable; each row is then loaded into a
        ' new TagType exactly as in ListAsTagTypes.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As TagType

        For Each row In datTable.Rows
            obj = New TagType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(CType(row, System.Data.DataRow))
            objs.Add(obj)

        Next

        Return objs


    End Function

#End Region
#Region "List As List(of TagType) ByDeletedDate"

    Public Function [TagTypesByDeletedDate](ByVal value As Date) As IQueryable(Of TagType)

        Dim filterArgs As New FilterArguments
        ' Selects rows whose DeletedDate is on or after value, added without clearing, so it sits
        ' alongside the constructor's default DeletedDate parameter.
        filterArgs.DeletedDate(">=") = value

        Return TagTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        ' Goes through ListAsDataTable, so remote and Windows clients get the provider's result
        ' for the same filter.
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsTagTypesByDeletedDate(ByVal value As Date) As List(Of TagType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsTagTypes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        ' Counts with the same DeletedDate on-or-after criterion as the other ByDeletedDate
        ' helpers.
        Return RecordCount(filterArgs)

    End Function

#End Region


#Region " Constructor "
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

        ' The base initialises first; then ClassNameAsWords supplies the "Tag Type" wording used
        ' in delete error messages, and UsesDeletedDate marks this type as carrying a DeletedDate
        ' column.
        MyBase.NewCommon(sysArgs, transaction)


        Me.ClassNameAsWords = ClassNameToText

        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region "Other (Get Command Text, Generating Dataset methods used for Generic Fetches etc.)"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns as FieldNames.OpenRecordSelect so that opened records fill
        ' every column mDataTableInit creates.
        Return "SELECT  TagTypeId, TagTypeCode, TagTypeDescription, " &
               "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TagType]"

    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through Torvovia.Core.Data, which is the
            ' form exchanged with remote callers.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            'No database call is required

            If mDataRow Is Nothing Then NewData()
            ' Creates a row through NewData when there is none, then copies the dictionary in
            ' without any database call.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            ' The flags are rebuilt from the copied data. A dictionary with TagTypeId 12 gives
            ' OldId 12 and mbIsNew False, so the next save is an UPDATE of row 12, while id 0
            ' makes it an insert; a DBNull id makes CInt throw.
            mbIsNew = (CInt(mDataRow("TagTypeId")) = 0)

            RecordIsDeleted = (Not (DeletedDate = Constants.EmptyDateValue))

        End Set
    End Property

#End Region

#Region "DataTable Handling"

    ''' <summary>
    ''' Defines the in-memory schema that every accessor, FieldNames and the SQL column lists must
    ''' match; the defaults make a new row read as id 0, empty strings and an active DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim dc As DataColumn

        'Simple Datatypes will be implicitely determined, unless specified
        mDataTable = New DataTable

        With mDataTable

            'Typical (numeric value) of a Primary key.  If value is rarely zero use Long as Identity
            'field for potentially large transaction volumes (requires +4.6Million records before exhausting
            'data range.
            dc = New DataColumn("TagTypeId", GetType(Int32))
            ' A default of 0 is what RecordData and ID treat as an unsaved record.
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("TagTypeCode", GetType([String]))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType([String]))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(Date))
            ' New rows start active, because the DeletedDate setter treats only EmptyDateValue as
            ' not deleted.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("CreatedDateTime", GetType(Date))
            ' Without a default this column stays DBNull until AddNew or a load fills it, and the
            ' property then reads it as Date.MinValue.
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)


        End With

    End Sub
#End Region

End Class
