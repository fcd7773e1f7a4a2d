Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Text
Imports System.Reflection

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' One row of the PalletiseMode table. The code must be unique. Deletion is tracked through
''' DeletedDate, and concurrent edits are detected by comparing ConcurTimeStamp on update.
''' Radcard and SQLClient clients route saves, deletes and lists through DalvaVanProvider, and
''' every other client type runs the SQL in this class directly.
''' </summary>
<DataContract()>
Public Class PalletiseMode
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Name of the database column that stores the description (or unique description) for this Data Class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletiseModeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and shown in delete error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Palletise Mode"
    ''' <summary>
    ''' Name of the SQL Server table that stores this Data Class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletiseMode]"

    ''' <summary>
    ''' If true, the traditional check for record unique using database will be skipped.  This is only to be used in conjunction
    ''' with property ValidateDatabaseUniquesnessOverride.
    ''' </summary>
    ''' <remarks>If this property (and ValidateDatabaseUniquesnessOverride) are assigned an expression,
    ''' it is applied to the code in the ValidateRecordUsingDatabase method.</remarks>
    Public SkipDbUniquesness As Boolean

    ' Error message used when a row cannot be saved due to a timestamp mismatch.
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The aliases with spaces become grid column headers. The ORDER BY is kept in a separate
    ''' constant so the WHERE text built from the filter arguments can be placed before it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletiseModeId, PalletiseModeCode As [Palletise Mode Code], PalletiseModeDescription As [Palletise Mode Description] FROM [dbo].[PalletiseMode]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletiseModeDescription"

#Region "Filter Arguments"
    ''' <summary>
    ''' Returns a new FilterArguments class suitable for use in the FetchList method.  The FilterArguments class can then be used to add optional criteria
    ''' </summary>
    ''' <returns>FilterArguments class suitable for passing to FetchList method.</returns>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return (New BusinessObjects.PalletiseMode.FilterArguments)
    End Function

    ''' <summary>
    ''' Filter Arguments class for PalletiseMode.  Add properties to this class for all the fields that require filtering criteria.
    ''' </summary>
    ''' <remarks>The field name is coded in the property get/set method, and must match the field name in the SELECT SQL command 
    ''' used by the FetchList method.  Also the field name must be unique, otherwise an Inner Join will be defined.</remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The operator applies only to the setter, as in .Id("&lt;&gt;") = 5. The getter
        ''' ignores it.
        ''' </summary>
        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PalletiseMode.TABLE_NAME, "PalletiseModeId", Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PalletiseMode.TABLE_NAME, "PalletiseModeId", Global.System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletiseModeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PalletiseMode.TABLE_NAME, "PalletiseModeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(PalletiseMode.TABLE_NAME, "PalletiseModeCode", Global.System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property PalletiseModeDescription(Optional arithOperator As String = "=") As String
            Get
                ' DISPLAY_FIELDNAME holds the same column name as
                ' FieldNames.PalletiseModeDescription. The two must change together, or this
                ' filter and the column mapping drift apart.
                Return GetFilterValue(Of String)(PalletiseMode.TABLE_NAME, PalletiseMode.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(PalletiseMode.TABLE_NAME, PalletiseMode.DISPLAY_FIELDNAME, Global.System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PalletiseMode.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PalletiseMode.TABLE_NAME, "DeletedDate", Global.System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PalletiseMode.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PalletiseMode.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PalletiseMode.TABLE_NAME, "CreatedDateTime", Global.System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PalletiseMode.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the Id and the timestamp together.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PalletiseMode.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(PalletiseMode.TABLE_NAME, "ConcurTimeStamp", Global.System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every instance starts with a default criterion on the DeletedDate column, added by
        ''' the base class.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(PalletiseMode.TABLE_NAME, PalletiseMode.FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region "IDataObject Implementation"
    ''' <summary>
    ''' Sets field name used in the Expression arguments of the various methods involved in fetching and deleting multiple 
    ''' records based on the class property's name.  
    ''' </summary>
    ''' <param name="m">Member object used to reference the property's name us ing Expressions</param>
    ''' <returns>Field name.</returns>
    ''' <remarks>The field name must be the same as that specified in the FilterArguments class.
    ''' For example.  If the Func Expression in FetchList is p = PalletiseMode.Name, 
    ''' then the property name Name is passed in the m argument.  The property name is used in the Select case statement and 
    ''' GetPropertysFieldName("Name") will return the filed name as "FieldName" (for example).  
    ''' This methods would be used in the FetchList when specifying Order By fields, 
    ''' or used in the DeleteList method when deleting/culling/pruning records.</remarks>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Option Compare Binary makes this match case-sensitive, so only a property named
        ' exactly "ID" maps to the key column. Any property not listed here throws
        ' NotSupportedException, so a new filterable property needs its own Case.
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "PalletiseModeCode"
                Return FieldNames.PalletiseModeCode
            Case "PalletiseModeDescription"
                Return FieldNames.PalletiseModeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Base properties and methods"
    ''' <summary>
    ''' Determines of the Generic UI Client is allowed to perform CRUD operations on this class.  The default value is True.
    ''' </summary>
    ''' <value>If true, then CRUD operations are allowed.</value>
    Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Overrides the default of True, so the generic UI client does not perform CRUD
            ' operations on this class.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns a unique description for the class.  If more than one property is involved (e.g. like a Bank Account, which has both BankionNam eand Account Number,
    ''' then both should be concatenated.  This description is stored in the DisplayUsingDataTable, which the generic UI Client can use as 
    ''' a Grid record selector.  The DisplayUsingDataTable Description gets (filled using the FetchList method) is also used by the Lookup (combo Box) control
    ''' to display values in the drop down list.
    ''' </summary>
    ''' <returns>Unique (display) description for the class.</returns>
    Overrides Function [ToString]() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The Unique Description by which this class can be referenced by users.
    ''' </summary>
    ''' <value>Unique Description</value>
    ''' <returns>String</returns>
    ''' <remarks>The UniqueDescription is created using unique properties associated with the class.  
    ''' If a class has more than one column for identifying a record uniquely in the database, then all
    ''' these properties should be joined in creating the UniqueDescription.  However, each column 
    ''' used for creating the unique Description also needs to be part of a database constraint
    ''' so that its value is unique in the database.
    ''' For example:
    ''' Dim sb as New System.Text.StringBuilder   
    ''' If sb.Length>0 Then sb.Append(", ")
    ''' sb.Append(PROP1)
    ''' If sb.Length>0 Then sb.Append(":")
    ''' sb.Append(PROP2)
    ''' Return sb.Tostring()
    ''' </remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            ' The code alone forms the description. ValidateRecordUsingDatabase rejects a
            ' second row with the same code unless SkipDbUniquesness is set.
            sb.Append(Me.PalletiseModeCode)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Property name to return members of a class based on a wildcard.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Wildcard member searches run against the code, not the description.
            Return "PalletiseModeCode"
        End Get
    End Property

    ''' <summary>
    ''' Returns PrimaryKeyFieldname used for this table.
    ''' </summary>
    ''' <value>Column Name</value>
    ''' <returns>Column Name (field Name) of the Primary Key Column in the table associated with this Data Class instance.</returns>
    ''' <remarks>The PrimaryKeyFieldName is used in the questory method to populate a list of objects.  
    ''' For exampe when the records are listed in a grid or combo box.</remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletiseModeId"
        End Get
    End Property

    ''' <summary>
    ''' Returns the primary column name for this table.  This column is used as the primary key value (ID),
    ''' which uniquely identifies each record in the table.  The value is used by the Lookup Or Combo Control as the ValueMember ( i.e. hidden column) 
    ''' in the FetchListDataTable method.
    ''' </summary>
    ''' <Remarks>
    ''' For a Autonumber rows, this is the Primary Key Column. This value is used
    ''' by the Lookup/Combo listbox control to get the primary key value (ID) 
    ''' displayed in the listbox.
    ''' Compound keys not supported replace with single key
    ''' </Remarks>
    ''' <value>Primary key column</value>
    ''' <returns>Primary key column Name (field Name) of the table being access.</returns>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletiseModeId"
        End Get
    End Property

    ''' <summary>
    ''' Gets the DisplayMember name of the table (Normally method sets this value)
    ''' </summary>
    Overrides ReadOnly Property DisplayMember() As String
        Get
            ' The display member is the description column, while ToString and
            ' UniqueDescription return the code.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the Database Table associated with the specific class. The class instance in turn
    ''' represents a single row in this table.
    ''' This table no longer has a one-to-one relationship with this table. The actual database table differs.
    ''' It may represent a single row from one or all the table columns.  
    ''' For the concept of classes see <c>BaseDataObject</c>
    ''' </summary>
    ''' <value>Database table name</value>
    ''' <returns>Database Table name. String.Empty if database table not defined</returns>
    ''' <Remarks>String</Remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return PalletiseMode.TABLE_NAME
        End Get
    End Property

#Region "BaseBusinessClass Overridden Properties and Methods"

    ''' <summary>
    ''' Returns True if the property values in the current object are different than the data stored in the database.
    ''' </summary>
    ''' <remarks>Property is read only. It determines whether or not any changes have been made since the record was read 
    ''' using the OpenRecord method or cancelled using <b>CancelChanges</b> method.
    ''' </remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#End Region

#End Region

#Region "Table Properties for table based classes.  One for each column in the database"
    ''' <summary>
    ''' Gets and Set the PalletiseModeId field stored in the instance of the Data Row associated with this class. This property is mapped the database field PalletiseMode.PalletiseModeId.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A DBNull Id reads as a boxed Integer 0. The rest of the class treats 0 as "not
            ' yet saved".
            If IsDBNull(Me.mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return Me.mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter above then reports
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Me.mDataRow(FieldNames.Id) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property


    ''' <summary>Gets and set the PalletiseMode field stored in the instance of the Data Row associated with this class. 
    ''' This property is mapped the database field PalletiseMode.PalletiseModeCode. 
    ''' Maximum Length of the field is 20 characters</summary>  
    <DisplayName("Code"),
     RadPropertyKey("[dbo].[PalletiseMode]", FieldNames.PalletiseModeCode),
     StringLength(20), Required(ErrorMessage:="Code is required")>
    Public Property PalletiseModeCode() As String  'string
        Get
            ' A DBNull in this column makes the cast throw. New rows avoid it through the
            ' empty-string default set in mDataTableInit.
            Return CType(mDataRow(FieldNames.PalletiseModeCode), String)
        End Get
        Set(ByVal Value As String)
            ' Trim removes leading and trailing spaces before storing, so " A1 " and "A1"
            ' count as the same code for the uniqueness checks. The VB Trim function turns
            ' Nothing into an empty string, which ValidateRecord then rejects.
            mDataRow(FieldNames.PalletiseModeCode) = Trim(Value)
        End Set
    End Property
    ''' <summary>Gets and set the PalletiseMode field stored in the instance of the Data Row associated with this class. 
    ''' This property is mapped the database field PalletiseMode.PalletiseModeDescription. 
    ''' Maximum Length of the field is 50 characters</summary>  
    <DisplayName("Description"), RadPropertyKey("[dbo].[PalletiseMode]", FieldNames.PalletiseModeDescription), StringLength(50), Required(ErrorMessage:="Description is required")> Public Property PalletiseModeDescription() As String  'string
        Get
            Return CType(mDataRow(PalletiseMode.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(PalletiseMode.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>Gets and set the PalletiseMode field stored in the instance of the Data Row associated with this class. 
    ''' This property is mapped the database field PalletiseMode.DeletedDate.</summary>  
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[PalletiseMode]", FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date  'dateTime (true), dateTime
        Get
            ' Like the code property, this cast throws on DBNull. New rows start with
            ' EmptyDateValue from the column default, and AddNew sets it again.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is Date.MinValue. Both it and EmptyDateValue are stored as
            ' EmptyDateValue, and this happens before RecordIsDeleted is derived. Any other
            ' value marks the record as deleted.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not Value = Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets and set the PalletiseMode field stored in the instance of the Data Row associated with this class. 
    ''' This property is mapped the database field PalletiseMode.CreateDateTime.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[PalletiseMode]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date  'dateTime
        Get
            ' A null column reads as Nothing, which for a Date is Date.MinValue. The property
            ' has no setter, and the insert does not send this column.
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property
    '''<summary>Gets and Set the PalletiseMode field stored in the instance of the Data Row associated with this class. This property is mapped the database field PalletiseMode.ConcurTimeStamp.</summary>  
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[PalletiseMode]", "ConcurTimeStamp"), DataAnnotations.UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()  'byte()
        Get
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            Me.mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region


#Region " new record "
    ''' <summary>
    ''' Resets the state of the current object to that of a New Object and the property values to the default values.
    ''' </summary>
    ''' <remarks>Object is Not stored in the database.</remarks>
    Overrides Sub AddNew()
        ' OldId is set to 0 so that the first save inserts and the timestamp lookup cannot hit
        ' an existing row. The new row takes its defaults from mDataTableInit. CreatedDateTime
        ' has no column default, so it is set explicitly below.
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        '-- Allocate a new data row with default values into the current data table
        Me.mDataRow = Me.CreateDataRow()
        '-- Set any field defaults.
        Me.mDataRow(FieldNames.CreatedDateTime) = Date.Now
        Me.mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Resets the state of the current object to that of a New Object. All properties retain their current values.
    ''' </summary>
    ''' <remarks>Object is Not stored in the database.</remarks>
    Public Overrides Sub Clone()
        ' -- Set status to be a New record.
        Me.mbIsNew = True
        ' Every field value, including CreatedDateTime and the old timestamp, is kept. Only
        ' the keys are cleared, so the next SaveRecord inserts a copy. The insert does not
        ' send the timestamp or CreatedDateTime.
        Me.OldId = 0
        ' -- Set any field defaults.
        Me.mDataRow(FieldNames.Id) = 0
    End Sub
#End Region

#Region " RecordExists "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean  'Boolean SHOULD RETURN TRUE IF RECORD FOUND
        Dim fa As FilterArguments
        ' DBNull answers False without a query. Nothing is not DBNull and converts to 0, so it
        ' does query for Id 0.
        If IsDBNull(value) Then
            Return False
        Else
            fa = New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return RecordExists(fa)
        End If
    End Function
#End Region

#Region " Overrides: InitDataRow & others "
    ''' <summary>
    ''' Fills an existing data row with default column values for each field. This method is used when creating a new row, where calling the <c>DataTable.NewRow</c>
    ''' method is not possible (like creating child records on the client).
    ''' </summary>
    ''' <param name="dataRow">Reference to the data-row</param>
    Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' -- Allocate a new data row with default values.
        Dim newDataRow As DataRow = (New BusinessObjects.PalletiseMode(mSysArgs, mDbTransaction)).mDataTable.NewRow
        '-- Use common method, passing array of all the field names associated with this table.
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns an Array List of all the fields in the table.
    ''' </summary>
    ''' <returns>All fields.</returns>
    ''' <remarks>Used to SELECT the fields from the database.</remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region " Open Records "
    Public Overrides Function OpenRecord(value As Object) As IMethodResult  'this method should load the data row with column data
        ' An Id of 0 returns an error result without a query. A Nothing argument converts to 0
        ' and gets the same result. DBNull or a non-numeric value throws InvalidCastException
        ' from the cast.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage, "Unable to open record where Id has not been specified.")
        Else
            Dim fa As FilterArguments
            fa = New FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(fa)
        End If
    End Function
    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is compared as given. Stored codes are trimmed when assigned, so callers
    ''' should pass a trimmed code or no row will match.
    ''' </summary>
    Function OpenRecordByPalletiseModeCode(ByVal palletiseModeCode As String) As IMethodResult
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .PalletiseModeCode("=") = palletiseModeCode
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function
    Function RecordExistsForPalletiseModeCode(ByVal palletiseModeCode As String) As Boolean
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .PalletiseModeCode("=") = palletiseModeCode
        End With
        Return RecordExists(fa)
    End Function

#End Region

#Region " Save Record "
    Public Overrides Function SaveRecord() As IMethodResult
        Return SaveRecord(True)
    End Function
    ''' <summary>
    ''' The event type is fixed before saving, because a successful insert sets mbIsNew to False
    ''' further down. Radcard and SQLClient clients hand the whole save to the data provider,
    ''' and the local validation and SQL below run only in the Case Else branch.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim errorMsgs As List(Of IValidateRecordResult)
        Dim mr As MethodResult = New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction

        If Me.mbIsNew Then  'For Inserts
            eventAction = IObjectEvents.zalbeRexAction.AddNewRow
        Else
            eventAction = IObjectEvents.zalbeRexAction.UpdateRow
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard,
                 ISystemArguments.ClientTypeIndex.SQLClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                '-- Assume ZeroClient when code is being executed on the server.
                Me.ReOpenRequired = False
                '-- Validate and Save Record
                errorMsgs = ValidateRecord()
                '-- Make sure record is unique by checking the database (since each client only checks its own records).
                ValidateRecordUsingDatabase(errorMsgs)

                If errorMsgs.Count > 0 Then
                    Return New MethodResult(errorMsgs)
                Else
                    ' An object with no changes reports Success without a database call, an
                    ' audit entry or a broadcast.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            Dim dbCmd As Common.DbCommand
                            dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' A zero count means the UPDATE found no row with that Id and
                            ' timestamp. ReOpenRequired tells the caller to reload before
                            ' editing again. The row, OldId and mbIsNew are left as they were.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                                '-- No update took place.i.e. Row deleted or changed by other user.
                                Me.ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.Cancelled)
                            End If
                            '--  Update Identity Field value
                            If Me.mbIsNew Then
                                ' Only an insert needs the generated key. For an update
                                ' ReturnId only echoes @WhereId, so the Id column is left
                                ' alone.
                                Me.mDataRow(FieldNames.Id) = CType(Me.mDb.GetParameterValue(dbCmd, "ReturnId"), Integer)
                            End If
                            '-- Update TimeStamp Field
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' The fresh timestamp has to replace the old one in the row.
                                ' Otherwise the next save of this same object would send a
                                ' stale value, match no row and come back Cancelled.
                                Me.mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(dbCmd, FieldNames.ConcurTimeStamp)
                            End If
                            '-- Update Audit Trail, in case this object is configured to use the audit trail feature.
                            Me.SaveRecordAudit(eventAction)
                            '-- Accept Changes into the Database
                            Me.mDataRow.AcceptChanges()
                            '-- Broadcast the save event
                            If broadCastEvents Then Broadcast(eventAction, ID)
                            '-- Reset ID
                            Me.OldId = Me.ID
                            Me.mbIsNew = False
                            mr.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            mr = New MethodResult("Error Saving Palletise Mode", ex)
                        End Try
                        Return mr
                    End If
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object) As IMethodResult
        ' Radcard and SQLClient clients hand both lists to the data provider and only report
        ' its success or failure.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard,
                 ISystemArguments.ClientTypeIndex.SQLClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                '-- Assume ZeroClient
                Dim ip As Integer = CType(parentId, Integer)
                Dim fa As New FilterArguments
                Dim r As Integer
                ' Add new checked records
                With fa
                    For r = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(r), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(fa) Then
                            Me.AddNew()
                            Dim mr As IMethodResult = Me.SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If
                        End If
                    Next
                    ' Delete un-checked records
                    For r = 0 To unCheckedValues.Length - 1
                        ' Get Id
                        Dim unCheckedId As Integer = CType(unCheckedValues(r), Integer)
                        ' Delete Is record exists (it may have already been deleted.)
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(fa) Then
                            EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Indicates whether the current data row in memory has been modified compared to the last time it was read or saved 
    ''' to the database. For SQL clients this checks the DataRowState of the data-row, on the Radcard client it compares the 
    ''' current and original record data values collections.
    ''' </summary>
    ''' <value>Returns true if any value has changed since the data was read or saved to the database, otherwise false.</value>
    Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Generates a database command object (SqlCommand or OleDbCommand) used to Save the current data to the database.  
    ''' The SQL command and add relevant parameters are added to the command.
    ''' </summary>
    ''' <remarks>Handles both Insert and Update and fills in the identity field if its an Insert.  For an insert
    ''' the code must determine if the identity column value is automatically assigned by the database, or explicitly set within the record's data.
    ''' SQL Server assigns one itself for its AutoNumber column. For other data types and SQL databases, the code
    ''' represents the data value that gets assigned to the property when adding the parameter, appends "SELECT @@IDENTITY Values" to the 
    ''' end of the command.</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        ' The command text follows mbIsNew, not bIsInsert. See the parameter method for why
        ' the two must agree.
        Dim dbCmd As Common.DbCommand
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd

    End Function

    ''' <summary>
    ''' Id, CreatedDateTime and ConcurTimeStamp are left out of the column list, so the database
    ''' assigns them. The CreatedDateTime that AddNew puts in the row is not sent. The second
    ''' statement of the batch reads back the new key and timestamp. SCOPE_IDENTITY limits the
    ''' key to inserts in this scope, so rows inserted by triggers do not change it.
    ''' </summary>
    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sSQL As StringBuilder
        sSQL = New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[PalletiseMode](")

        sSQL.Append(FieldNames.PalletiseModeCode)
        sSQL.Append(", " + FieldNames.PalletiseModeDescription)
        sSQL.Append(", " + FieldNames.DeletedDate)

        sSQL.Append(") VALUES(")
        sSQL.Append(" @" + FieldNames.PalletiseModeCode)
        sSQL.Append(", @" + FieldNames.PalletiseModeDescription)
        sSQL.Append(", @" + FieldNames.DeletedDate)
        ' Note SQL CE does not have multiple command logic.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" + FieldNames.ConcurTimeStamp +
                    " = ConcurTimeStamp FROM [dbo].[PalletiseMode] " +
                    "WHERE PalletiseModeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("UPDATE [dbo].[PalletiseMode] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE PalletiseModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Note SQL CE does not have multiple command logic.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @" + FieldNames.ConcurTimeStamp +
                    " = ConcurTimeStamp FROM [dbo].[PalletiseMode] " +
                    "WHERE PalletiseModeId=@WhereId")

        Dim dbCmd As Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)

        Return dbCmd
    End Function

    ''' <summary>
    ''' Insert and update share this parameter set. bIsInsert must agree with mbIsNew, because
    ''' SaveRecordDbCommandCreate picks the command text from mbIsNew but the timestamp
    ''' direction from bIsInsert. SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.PalletiseModeCode, DbType.String, PalletiseModeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletiseModeDescription, DbType.String, PalletiseModeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The command is cast to SqlClient.SqlCommand, so this only works with a SQL Server
        ' database; any other command type throws InvalidCastException here. The timestamp
        ' parameter is added directly with its "@" prefix because the SQL text refers to it by
        ' that exact name.
        Dim param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" + FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' On insert the row has no timestamp yet, so the parameter is output only and any
        ' value copied in by Clone is not sent. On update it is InputOutput: the current value
        ' is compared in the WHERE clause, and the database overwrites it with the new value.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        '-- Output parameter value
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the data in the data row before it is saved to the database.
    ''' </summary>
    ''' <returns>Returns true if the data should be saved without errors, otherwise false.</returns>
    ''' <remarks>The user should add any generic tests to the returned ValidateResults collection, which is automatically checked
    ''' before the data is saved to the database (Insert or Update).  Custom tests can be performed by passing in any 
    ''' user defined errors to the errorMessages collection parameter.</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        '
        ' Validate the data. Optionally this function can take an errors collection array,
        ' which is then added to the existingErrors returned by ValidateRecord in the BaseRecord class.
        '
        '-- Test Mandatory Fields
        If String.IsNullOrEmpty(PalletiseModeCode) Then errors.Add(New ValidateRecordResult(FieldNames.PalletiseModeCode, "Code must be specified."))
        ' Only emptiness is checked here. Because the setters trim, input made only of spaces
        ' ends up empty and is reported by these two tests.
        If String.IsNullOrEmpty(PalletiseModeDescription) Then errors.Add(New ValidateRecordResult(FieldNames.PalletiseModeDescription, "Description must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Validates the data in the data row before it is saved to the database by reading the database.
    ''' </summary>
    ''' <remarks>Developer should add any tests to check the current field values in the data row against the database.  For Example, if a Field Name
    ''' is the record's unique name, the test should be that its unique.  This is tested here by incrementing the date value if some other code has
    ''' added a record of the same date if AutoNumber data contraint is true, else the user will be asked to correct the date. Ie. that there should only
    ''' be one record per date (no duplciates).</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Looks for another row with the same code by excluding this row's own Id. A record
        ' not yet saved has ID 0, so every row with the code counts. The stored code has
        ' already been trimmed by the property setter.
        Dim fa As FilterArguments = New FilterArguments
        With fa
            .ClearFilterParameters()
            .PalletiseModeCode("=") = Me.PalletiseModeCode
            .Id("<>") = CType(ID, Integer)
        End With
        ' SkipDbUniquesness skips only the duplicate-code query. The timestamp check below
        ' still runs.
        If Not Me.SkipDbUniquesness Then
            If Me.RecordCount(fa) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PalletiseModeCode, "A record with this Code already exists.  Note: Check for any deleted " +
                                   "record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        '-- Check that TimeStamp is still valid (i.e. that the record has not been modified by another user)
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' The constant is not empty, so the early return is never taken for this class and the
    ''' timestamp check always runs. The lookup uses OldId, the same key the UPDATE uses.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'No ConcurTimeStamp property
        '-- Check that TimeStamp is still valid (i.e. that the record has not been modified by another user)
        Dim fa As FilterArguments = New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(fa)
    End Function
#End Region

#Region " Delete Records "
    ''' <summary>
    ''' Deletes an existing record from the database(s).
    ''' </summary>
    ''' <param name="value">PrimaryKey Id specifying the record to delete.</param>
    ''' <param name="broadCastEvents">If set and the method successed, the <c>BroadcastEvent</c> will be raised.</param>
    ''' <param name="ignoreWarnings">Ignore any warning events.</param>
    ''' <returns>Returns MethodResult Success or failed with error and/or warning message if delete cannot proceed.</returns>
    ''' <remarks>Use <c>EnforceDelete</c> to delete a record even if it is used by other records. Delete should not
    ''' be performed if DeleteOk method returns an (Authorisation) error.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Equals compares type as well as value. A boxed Integer 0 is refused here, but a Long
        ' or String zero passes on to the branches below. A Nothing argument throws
        ' NullReferenceException on this call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage, "Unable to delete " + ClassNameAsWords + " & record where PalletiseModeId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                ' Radcard and SQLClient clients pass the current EnforceDelete flag to the
                ' data provider. The open, check, children and audit steps below run only in
                ' the Case Else branch.
                Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                    result = New MethodResult()
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRow, value)
                        result.Result = IMethodResult.MethodResultStatus.Success
                        Return result
                    Else
                        result.Result = IMethodResult.MethodResultStatus.Failed
                        Return result
                    End If


                Case Else
                    Try
                        Dim fa As FilterArguments

                        '-- Check that record exists and is ok to delete (not audited, for example)
                        '-- that no child records exist for this record.
                        result = OpenRecord(value)

                        '-- If deletedDate set (and EnforceDelete false) then record has already been deleted.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        '-- Record exists
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        '-- Check if ok to delete
                        result = DeleteRecordOK(value, ignoreWarnings)

                        '-- If executing code on client (e.g.Compact Framework), it could have OpenRecord method above
                        '-- could return an OK OpenRecord on a deleted record (so result via DeleteRecordOK.) 
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        '-- Delete children 
                        result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        '-- Delete record
                        '-- Create a new FilterArguments object for this table (using optional class FilterArguments)
                        fa = New FilterArguments
                        '-- In the event the Primary Key is not unique for the table, either enforce a unique key, or just append more parameters
                        '-- (using the dbFilter object) so only the required record is deleted.
                        With fa
                            .ClearFilterParameters()
                            .Id("=") = CType(value, Integer)
                        End With
                        Using dbCmd As Common.DbCommand = CreateDeleteDbCommand(fa)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using
                        ' Only the local flag is set here. The object's row is not reloaded
                        ' after the delete command.
                        RecordIsDeleted = True
                        '-- Delete any audit record associated with this record.
                        DeleteRecordAudit()
                        '-- Broadcast the save event
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRow, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        '-- Check for foreign key errors.
                        If TypeOf (ex) Is SqlClient.SqlException Then
                            If CType(ex, SqlClient.SqlException).Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting '" & ClassNameAsWords & "' Record: " + ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' Checks whether or not a record can be deleted.  Also check children, so that if the Delete is enforced, the overridden method
    ''' will delete the record, children records and audit record (for example.)  If the record cannot be deleted, then the error 
    ''' is returned in the MethodResult.ErrorMessage and the method returns False.
    ''' </summary>
    ''' <param name="value">Primary Key (value) of record to be deleted. This is used to test tank.TankId or other child classes
    ''' which has a reference to Tank.TankId.</param>
    ''' <returns>Returns True if OK to delete or false if error.</returns>
    ''' <remarks>Developer should check all child classes and audit class to determine if row can be deleted.  If Enforce delete 
    ''' property is true, then the default for these tests is True.
    ''' For example:             
    '''    'mr = CanDeleteCheckClassNoReference(New Tank,"TankId",CInt(value))
    '''    'If mr.Result><IMethodResult.MethodResultStatus.OK then Return mr
    '''    'If ignoreWarnings then return New MethodResult(IMethodResult.MethodResultStatus.OK)
    '''    'If mr.Result><IMethodResult.MethodResultStatus.OK then Return mr
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(value As Object,
                                             ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ErrorMessage
                    Return mr
                End If

            Case Else
                Dim name As String = Me.ClassNameAsWords
                '-- First check that ancestors (owning parents) still exist (e.g. that parent TenderContract still exists)
                '-- No need to check parents as they are handled by database constraint in SQL server.
                '-- Check for child error
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Success
                    Return mr
                End If
        End Select
    End Function
    ''' <summary>
    ''' Deletes records based on the Ids passed in a object array.  The method checks each record to determine if the record 
    ''' can be deleted.  After the records have been delted, the derived class method should set the enforce delete switch to false.
    ''' </summary>
    ''' <param name="ids">Array of primary key ids to be deleted.</param>
    ''' <param name="broadCastEvents">If set and the method successed, the <c>BroadcastEvent</c> will be raised.</param>
    ''' <param name="ignoreWarnings">Ignore any warning events.</param>
    ''' <param name="allowEnforcedDelete">If set to true, the <c>EnforceDelete</c> property is set before the record is deleted.</param>
    ''' <returns>Returns MethodResult Success or failed with error and/or warning message if delete cannot proceed.</returns>
    ''' <remarks>Use <c>EnforceDelete</c> to delete a record even if it is used by other records. Delete should not
    ''' be performed if DeleteOk method returns an error. Derived class also should check that the property permits the enforce delete.
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object,
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance does the work. It is built with mSysArgs only, so it does not
        ' receive this object's transaction.
        Return MyBase.DeleteRecordsByIds(New PalletiseMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records in the table.
    ''' </summary>
    ''' <returns>Returns a success or failed method result object.</returns>
    ''' <remarks>For SQL clients this performs a delete based on an empty filter argument list, on the Radcard client it deletes
    ''' all records.</remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fa As FilterArguments
        fa = New FilterArguments
        ' A new FilterArguments has no criteria of its own, only the default DeletedDate one
        ' from its constructor.
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

    ''' <summary>
    ''' Deletes any child rows which reference this record. This method is implicitly called by the public <c>DeleteRecord</c>
    ''' method. If enforceDelete is set, then the DeleteRecord should call this method to ensure any reference rows are removed
    ''' before removing the record itself.
    ''' </summary>
    ''' <param name="value">The Id of the record to be deleted which references the child rows to be removed.</param>
    ''' <param name="broadCastEvents">If set and the method successed, the <c>BroadcastEvent</c> will be raised. 
    ''' Note child records also broadcast delete events.</param>
    ''' <param name="ignoreWarnings">Ignore any warning events.</param>
    ''' <returns>Returns MethodResult Success or failed with error and/or warning message if delete cannot proceed.</returns>
    ''' <remarks>If an error occurs during deletion the child rows should not be deleted and an error message returned.
    ''' Note that broadCastEvents and ignoreWarnings should be passed to any DeleteRecord methods called by this method to 
    ''' maintain the users original intentions.</remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            '-- This class has no child records.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Palletise Mode", ex)
        End Try
    End Function

    ''' <summary>
    ''' FilterArguments which references the current primary key object.
    ''' </summary>
    ''' <returns>Current PK as a PalletiseMode FilterArguments class.</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fa As FilterArguments
        fa = New FilterArguments
        If EnforceDelete Then
            With fa
                .ClearFilterParameters()
            End With
        End If
        Return fa
    End Function
#End Region

    ''' <summary>
    ''' Reactivates a record by setting the Deleted flag and other fields to previous values or working values.
    ''' </summary>
    ''' <param name="value">Primary key id of record to be reactivated.</param>
    ''' <remarks>Throws an Application error if reactivation failed. For example if database SAVE failed.</remarks>
    Overrides Sub ReActivateRecord(ByVal value As Object)
        ' DeletedDate's constant is not empty, so this guard never returns for this class.
        If FieldNames.DeletedDate.Length = 0 Then Return
        ' The reactivation loads and saves a separate instance, so this object's own row and
        ' state are not changed. The save runs the full validation. A duplicate code or a
        ' stale timestamp makes it fail, and this method then throws ApplicationException
        ' instead of returning a result.
        Dim c As PalletiseMode = New PalletiseMode(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = c.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' This must be read before DeletedDate is reset on the next line, because the reset
        ' overwrites it. The value handed to the children is one minute before the parent's
        ' deletion time. A parent deleted at 10:30 passes 10:29.
        Dim deletedDate As Date = c.DeletedDate.AddMinutes(-1)
        '-- Set the state to record deleted flag to false with the default date value
        c.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = c.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        '-- Reactivate the child records deleted since the parent was deleted.
        ReActivateChildRecords(value, deletedDate)
    End Sub

    ''' <summary>
    ''' Reactivates any child records belonging to this object. 
    ''' This method is only used if its not possible to automatically check for any deleted child rows automatically.
    ''' For example if database does not enforce referential integrity. This may occur
    ''' if records are archived between multiple databases.
    ''' </summary>
    ''' <param name="value">Primary key id of parent record.</param>
    ''' <param name="originalDeletedDate">Parent Deletion date.</param>
    Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        '-- Only required if referential Integrity not enforced or deletions for this 
        '-- class maintained only in DeletedDate.
    End Sub

#Region "FetchList Methods"

    ''' <summary>
    ''' Returns a IQueryAble PalletiseMode collection specifying all records associated with this class.
    ''' </summary>
    ''' <returns>Collection of PalletiseMode.</returns>
    Public Function PalletiseModes() As System.Linq.IQueryable(Of PalletiseMode)
        ' A new FilterArguments carries its default DeletedDate criterion into the query.
        Return PalletiseModes(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns a IQueryAble PalletiseMode collection specifying all records associated with this class.  It also permits passing filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object used to specify filter parameters.</param>
    ''' <returns>Collection of PalletiseMode classes.</returns>
    Private Function PalletiseModes(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PalletiseMode)
        ' Every row becomes its own instance that shares this object's system arguments and
        ' transaction. The list is filled completely before AsQueryable, so any LINQ applied
        ' to the result runs in memory over these objects, not as SQL.
        Dim c As PalletiseMode
        Dim items As List(Of PalletiseMode) = New List(Of PalletiseMode)
        Dim dat As DataTable
        Dim SQL As String
        SQL = "SELECT  PalletiseModeId, PalletiseModeCode, PalletiseModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletiseMode]"
        Dim fields As String = String.Empty
        '-- Retrieve the data from the database
        Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, fields)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim r As DataRow
        '-- Now loop through each row and add it to the arrayList
        For Each r In dat.Rows

            '-- Open a new instance of a RowDescriptor, which represents this row from the table
            c = New PalletiseMode(mSysArgs, mDbTransaction)
            With c
                '-- Open the record from the existing data row
                .OpenRecordByDataRow(r)
                '-- and add it to the list
                items.Add(c)
            End With
        Next
        '-- All done, so return the ArrayList
        Return items.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Fills an existing DataTable with records associated with this class. Ideally it should take a FilterArgs
    ''' class where different filter options can be set. For example if no FilterArgs object is passed then a list of 
    ''' all records is returned
    ''' </summary>
    ''' <returns>A filled DataTable object.</returns>
    Overrides Function ListAsDataTable() As DataTable
        Dim fa As FilterArguments = New FilterArguments
        Return ListAsDataTable(fa)
    End Function
    ''' <summary>
    ''' Returns a DataTable Object containing a list of PalletiseMode. IF a PrimaryKeyValue is passed
    ''' the DataTable contains information (columns) for only the specific PrimaryKeyValue. 
    ''' </summary>
    ''' <param name="filterArgs">Arguments to filter records. Example, Primary Key Value.</param>
    ''' <returns>ADO.Net Datatable object containing records. Nothing is returned if called by client.</returns>
    ''' <remarks>Used as a LookUp List for combo box controls for LookUp Class Controls and for detail
    ''' listings for parent class controls. This method should be used if there are specific SQL 
    ''' JOINS to obtain child data from other tables. The ObjFiln argument is derived from the ObjFilterArguments
    ''' and is used to parse and append SQL WHERE Clauses dynamically based on the filter argument 
    ''' properties</remarks>
    Overloads Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SQL As String
        Dim OrderBy As String
        Dim GroupBy As String
        Dim fields As String
        '-- Return list of all RowDescriptor records if not client
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                '-- Get data from client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                '-- Assume ZeroClient
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        SQL = LIST_SQL
                        OrderBy = LIST_SQL_ORDER_BY
                        GroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                '-- Append Where Clause
                fields = CreateWhereFromArrayList(filterArgs)
                '-- Retrieve the data from the database
                Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, fields, OrderBy, GroupBy)
                    '-- Note that Sort is not automatic.
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Returns a datatable of LookUp Data created from the SQL called made by the 'FetchListForComboControl' method.
    ''' </summary>
    ''' <returns>LookUp Data datatable</returns>
    ''' <remarks>This methods public function in the parent class call this method when it predefined  
    ''' SQL command for LookupData used by ComboBox controls. It passes to this method the FilterArguments
    ''' which may include a FilterShowDeleted,  which should be configured appropriately.</remarks>
    Overrides Function FetchListForComboControl() As DataTable
        Dim fa As FilterArguments = New FilterArguments
        Return FetchListForComboControl(fa)
    End Function

    Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SQL As String
        Dim OrderBy As String
        Dim GroupBy As String
        Dim fields As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                GroupBy = ""
                OrderBy = ""
                ' The combo list carries the Id and the code, sorted by code. The description
                ' is not part of it.
                SQL = "SELECT  [dbo].[PalletiseMode].PalletiseModeId As [ID], [dbo].[PalletiseMode].PalletiseModeCode AS [Code] " +
                       "FROM [dbo].[PalletiseMode]"
                OrderBy = " ORDER BY [dbo].[PalletiseMode].PalletiseModeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '-- Append Where Clause
        fields = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SQL, fields, OrderBy, GroupBy)
    End Function

    ''' <summary>
    ''' Tests whether or not a row can be inserted into existing table taking in account additional key
    ''' fiels which may be defined.
    ''' </summary>
    ''' <param name="datTable">Data table to test</param>
    ''' <param name="row">Record to check.</param>
    ''' <returns>True if unique (ok to insert) OR false if duplicate key found.</returns>
    Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The in-table uniqueness key is the code only, the same key the database check uses.
        Dim fields() As String = New String() {FieldNames.PalletiseModeCode}
        '-- Use rad field converter to convert from GetTextWithAudit (if switched on) to base fields
        fields = GetMappedFieldNames(fields)
        '-- Return True if no duplicate key found
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderby As String = String.Empty
        Return FetchList(filterArgs, orderby)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, which adds the default
        ' DeletedDate criterion. With the single-argument overload, orderBySql is empty and no
        ' ordering comes from here.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim SQL As String
        Dim GroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The trailing space lets the WHERE text from CreateWhereFromArrayList follow
                ' directly. CreatedDateTime is not part of the grid columns.
                SQL = "SELECT " +
                      "[dbo].[PalletiseMode].PalletiseModeId AS [ID], " +
                      "[dbo].[PalletiseMode].PalletiseModeCode AS [Code], " +
                      "[dbo].[PalletiseMode].PalletiseModeDescription AS [Description], " +
                      "[dbo].[PalletiseMode].DeletedDate AS [Deleted Date], " +
                      "[dbo].[PalletiseMode].ConcurTimeStamp AS [Concur Time Stamp]" +
                      " FROM [dbo].[PalletiseMode] "
                GroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim fields = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, SQL, fields, orderBySql, GroupBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for this class, so outside Radcard and SQLClient
                ' every name throws SystemException.
                Select Case fetchName
                        '-- Customer FetchNames go here.
                    Case Else
                        Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                '-- Get data from client
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    ' Unlike FetchDataSet, an unknown name does not throw. It returns False
                    ' and puts the reason in errmsg.
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Radcard, ISystemArguments.ClientTypeIndex.SQLClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region " List As PalletiseMode Methods "

    Public Function ListAsPalletiseModes() As List(Of PalletiseMode)
        ' Nothing is passed as the filter, unlike PalletiseModes(), which passes a new
        ' FilterArguments.
        Return ListAsPalletiseModes(Nothing)
    End Function
    ''' <summary>
    ''' Returns an arrayList of PalletiseMode objects filled with data defined in the FilterArgs parameter
    ''' </summary>
    ''' <param name="filterArgs">Arguments to filter records. Example, Primary Key Value.</param>
    ''' <returns>List of RowDescriptors</returns>
    ''' <remarks>Uses the private strongly typed PalletiseModes method which returns a strongly typed arrayList
    ''' of RowDescriptor objects. This function can be called from code where typed data is required.
    ''' If the strongly typed property is all that is required by the calling code, then you should call PalletiseModes 
    ''' public method  in where you will get Intellisense support.</remarks>
    Private Function ListAsPalletiseModes(filterArgs As IFilterArguments) As List(Of PalletiseMode)
        Dim c As PalletiseMode
        Dim items As List(Of PalletiseMode) = New List(Of PalletiseMode)
        Dim SQL As String
        SQL = "SELECT  PalletiseModeId, PalletiseModeCode, PalletiseModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletiseMode]"
        Dim fields As String = String.Empty
        '-- Retrieve the data from the database
        Dim dat As DataTable
        Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, fields)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim r As DataRow
        '-- Now loop through each row and add it to the arrayList
        For Each r In dat.Rows

            '-- Open a new instance of a RowDescriptor, which represents this row from the table
            c = New PalletiseMode(mSysArgs, mDbTransaction)
            With c
                '-- Open the record from the existing data row
                .OpenRecordByDataRow(r)
                '-- and add it to the list
                items.Add(c)
            End With
        Next
        '-- All done, so return the ArrayList
        Return items
    End Function

    ''' <summary>
    ''' Return a query object of class based on a specific filter argument.
    ''' </summary>
    ''' <param name="value">Parameter used to filter results. This can be a specific value or object representing an NullValue.</param>
    ''' <returns>Dataset of class (DataDescriptors), Nothing if Object does not Intellisense etc</returns>
    ''' <remarks>Note the Date filtered does not have a Time segment and therefore date>=Value returns all records 
    ''' where filter date equals value date and all following days.</remarks>
    Public Function PalletiseModesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PalletiseMode)
        Dim fa As New FilterArguments
        With fa
            ' The constructor's default DeletedDate criterion is not cleared here, so this one
            ' is added alongside it. The same applies to the other ByDeletedDate methods
            ' below.
            .DeletedDate(">=") = value
        End With
        Return PalletiseModes(fa)
    End Function
    ''' <summary>
    ''' Returns a DataTable Object containing a list of PalletiseMode. IF a PrimaryKeyValue is passed
    ''' the DataTable contains information (columns) for only the specific PrimaryKeyValue. 
    ''' </summary>
    ''' <param name="value">Primary key value of records to select.</param>
    ''' <returns>ADO.Net Datatable object containing records. Nothing is returned if called by client.</returns>
    ''' <remarks>Used as a LookUp List for combo box controls for LookUp Class Controls and for detail
    ''' listings for parent class controls. This method should be used if there are specific SQL 
    ''' JOINS to obtain child data from other tables. The ObjFiln argument is derived from the ObjFilterArguments
    ''' and is used to parse and append SQL WHERE Clauses dynamically based on the filter argument 
    ''' properties</remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New FilterArguments
        With fa
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(fa)
    End Function
    ''' <summary>
    ''' Returns an arrayList of PalletiseMode objects filled with data defined in the PrimaryKeyValue
    ''' property. If no PrimaryKeyValue has been set, then ALL records in the table are returned.
    ''' </summary>
    ''' <param name="value">Parameter used as filter value.</param>
    ''' <returns>List of RowDescriptors</returns>
    ''' <remarks>Uses the private strongly typed ListAsPalletiseModes method which returns a strongly typed arrayList
    ''' of PalletiseMode objects. This function can be called from code where typed data is required.
    ''' Note the Date filtered does not have a Time segment and therefore date>=Value returns all records 
    ''' where filter date equals value date and all following days.</remarks>
    Public Function ListAsPalletiseModesByDeletedDate(ByVal value As Date) As List(Of PalletiseMode)
        Dim fa As New FilterArguments
        With fa
            .DeletedDate(">=") = value
        End With
        Return ListAsPalletiseModes(fa)
    End Function

    ''' <summary>
    ''' Returns a datatable of LookUp Data created from the SQL called made by the 'FetchListForComboControl' method.
    ''' </summary>
    ''' <param name="value">Parameter used to filter results.</param>
    ''' <returns>LookUp Data datatable</returns>
    ''' <remarks>This methods public function in the parent class calls this method with a predefined  
    ''' SQL command for LookupData used by ComboBox controls. It passes the FilterArguments
    ''' which may include a FilterDeleted and  which should be configured appropriately.</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New FilterArguments
        With fa
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' Returns the number of records which match a specific value.
    ''' </summary>
    ''' <param name="value">Filter argument used to return the number of records.</param>
    ''' <remarks>For a grid with a filter value, to obtain the total number of records available.
    ''' Note the Date filtered does not have a Time segment and therefore date>=Value returns all records 
    ''' where filter date equals value date and all following days.</remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fa As New FilterArguments
        With fa
            .DeletedDate(">=") = value
        End With
        Return RecordCount(fa)
    End Function
#End Region

#Region " New "
    ''' <summary>
    ''' Instantiates a class using the default ClientDataProvider. 
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Instantiates a class using either a SqlClient or ClientDataProvider, which can be configured
    ''' using the SysArgs parameter.
    ''' </summary>
    ''' <param name="sysArgs">Defines either SqlClient or ClientDataProvider.</param>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Instantiates a class using the default ClientDataProvider and passed SqlTransaction. 
    ''' </summary>
    ''' <param name="transaction">SqlTransactions object.</param>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Instantiates a class using either a SqlClient or ClientDataProvider, which can be configured
    ''' using the SysArgs parameter.
    ''' </summary>
    ''' <param name="sysArgs">Defines either SqlClient or ClientDataProvider.</param>
    ''' <param name="transaction">SqlTransactions object.</param>
    ''' <remarks>The sqlTransaction parameter only applies to the SqlClient and allows two or more transactions
    ''' to be performed together.</remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region " NewCommon "
    ''' <summary>
    ''' <c>NewCommon</c> method is called from within the New Method and has the same parameters.  The method
    ''' completes any initialization.  Using a method like this is important to prevent code from being
    ''' duplicated in each new constructor required for overriding purposes.  Any code which is common to
    ''' all constructors should be placed in this method.
    ''' </summary>
    ''' <param name="sysArgs">Parameters which manage how the Data and User Interface Classes interact
    ''' with the application.</param>
    ''' <param name="transaction">Optional. Database Transactions object used for this instance.</param>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base initialisation runs first. ClassNameAsWords then supplies the text used in
        ' the delete error messages, and UsesDeletedDate switches on the deleted-date handling
        ' for this class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = PalletiseMode.ClassNameToText 'This should always match class name.
        '-- Turn on the record deleted feature.
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region " Get Open Record Select "
    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the same columns as FieldNames.OpenRecordSelect and the SELECTs in
        ' PalletiseModes and ListAsPalletiseModes. A column added to the table has to be added
        ' to all of them, to FieldNames.ToArray and to mDataTableInit.
        Return "SELECT  PalletiseModeId, PalletiseModeCode, PalletiseModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletiseMode]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            '-- Make sure there is a data row.
            If mDataRow Is Nothing Then NewData()
            '-- Convert record data to DataRow
            RecordDataToDataRow(value, mDataRow)
            '-- Set ID
            Me.OldId = Me.ID
            '-- Set isNew flag
            mbIsNew = CType(mDataRow(FieldNames.Id), Integer) = 0
            '-- Set RecordIsDeleted flag.
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region "Init mDataTable"
    ''' <summary>
    ''' Creates in memory datatable used to store each row's columns.
    ''' </summary>
    ''' <remarks>Each mDataTable column defines a table column in the database.</remarks>
    Protected Overrides Sub mDataTableInit()
        ' The columns must line up with FieldNames.ToArray and the SELECT lists in this class.
        ' The defaults give a new row an Id of 0 (new), empty strings that the string getters
        ' can cast, and EmptyDateValue (not deleted). CreatedDateTime and ConcurTimeStamp stay
        ' DBNull, which their getters report as Nothing.
        mDataTable = New DataTable

#Region " Col "
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn(FieldNames.Id, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            ' -- All other fields
            dc = New DataColumn(FieldNames.PalletiseModeCode, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.PalletiseModeDescription, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)


            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            '-- No default value, as it is set by the database server.
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With
#End Region

    End Sub
#End Region


    Public Enum PalletiseModeIndex
        Undefined = 0
        Na = -1
        Auto = 1
        Manual = 2
        ManualAuto = 3
    End Enum

    Public Class FieldNames

        ''' <summary>
        ''' Id and PalletiseModeId name the same column. Code in this class uses Id.
        ''' </summary>
        Public Const Id As String = "PalletiseModeId"
        Public Const PalletiseModeId As String = "PalletiseModeId"
        Public Const PalletiseModeCode As String = "PalletiseModeCode"
        Public Const PalletiseModeDescription As String = "PalletiseModeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' SELECT SQL command to return all fields in the database.  
        ''' Used to Instantiate a DataRow or Open an Existing Row.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletiseModeId, PalletiseModeCode, PalletiseModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletiseMode]"

        Public Shared Function ToArray() As String()
            ' Each column appears once. Id stands for PalletiseModeId, so the duplicate
            ' constant is not repeated here. InitDataRow and GetFieldNames rely on this list.
            Return New String() {Id, PalletiseModeCode, PalletiseModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
