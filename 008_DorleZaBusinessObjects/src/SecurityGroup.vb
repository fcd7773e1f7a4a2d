Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects
Imports DorleZa.Models.SecurityGroupModel

''' <summary>
''' Define a SecurityGroup in the zalbeRex System.
''' A Company may specify which Products are available
''' on the Website using Security Groups.
''' A SecurityGroup can be linked to Product to define what is enabled 
''' or not enabled for viewing within the Web Site.
''' </summary>
''' <remarks></remarks>
<DataContract()> _
Public Class SecurityGroup
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Required by Linq Database functionality to embed List on Web Site.
    ''' </summary>
    ''' <remarks>Class specific The value must be set dependent on the "NewCommon"</remarks>
    Public Const DISPLAY_FIELDNAME As String = "SecurityGroupDescription"

    ''' <summary>
    ''' When calling AudiLogAddDelete and AudiLogAddEdit, pass this parameter to 
    ''' indicate the type of object being passed. Enables user to grep log file for
    ''' all records at once.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ClassNameToText As String = "Security Group"
    ''' <summary>
    ''' This exact bracketed form is passed to every filter call, and it matches the table name
    ''' written in the SQL strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SecurityGroup]"    'Required for Filtering on Deleted Date

    ''' <summary>
    ''' Linq uses a different method to add new records, SkipDbUniquesness may be used to stop
    ''' A DB lookup on the UK indexes.  Thus if True will add new record and increase Identity
    ''' count, which may be useful if sequential numbering required on UK.
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases contain spaces, so grid columns show as "Security Group Code" and "Security
    ''' Group Description".
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SecurityGroupId, SecurityGroupCode As [Security Group Code], SecurityGroupDescription As [Security Group Description] FROM [dbo].[SecurityGroup]"
    ''' <summary>
    ''' The leading space keeps it apart from the WHERE text placed before it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SecurityGroupDescription"

#Region " FilterArguments Object "
    '** Auto-Generated Code
    '---------------------------------------------------------------
    'All changes made will be lost.
    'Place all business objects modifications in SecurityGroupCustomCode.vb
    ''' <remarks>
    ''' Used to define the filter parameters to a LIST/FETCH function within the class.
    ''' It is created using ListArgs.His = "test" (creates a string parameter with "=" operator)
    ''' or ListArgs.His("<>") = 5 (using a specific operator)
    ''' If multiple filter parameters are included these are combined with an "AND" in the 
    ''' underlying sql command.
    ''' </remarks>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new FilterArguments starts with this default DeletedDate parameter.
            ' Methods that call ClearFilterParameters replace it with their own criteria, and
            ' those that use a fresh filter directly keep it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SecurityGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SecurityGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property [SecurityGroupCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SecurityGroupCode", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SecurityGroupCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property [SecurityGroupDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property [Enabled](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "Enabled", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "Enabled", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Used by IsTimeStampCurrent together with Id to test that the stored
                ' timestamp still matches.
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property [HidePriceInformationForOrders](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "HidePriceInformationForOrders", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "HidePriceInformationForOrders", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region " FieldNames Object "
    '** Auto-Generated Code
    '---------------------------------------------------------------
    'All changes made will be lost.
    'Place all business objects modifications in SecurityGroupCustomCode.vb
    ''' <remarks>
    ''' Represents a list of database fields within the class.
    ''' </remarks>
    Public Class FieldNames
        Public Const [Id] As String = "SecurityGroupId"
        Public Const [SecurityGroupId] As String = "SecurityGroupId"
        Public Const [SecurityGroupCode] As String = "SecurityGroupCode"
        Public Const [SecurityGroupDescription] As String = "SecurityGroupDescription"
        Public Const [Enabled] As String = "Enabled"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        Public Const [HidePriceInformationForOrders] As String = "HidePriceInformationForOrders"

        Public Const OpenRecordSelect As String = "SELECT  SecurityGroupId, SecurityGroupCode, SecurityGroupDescription, Enabled, DeletedDate, CreatedDateTime, ConcurTimeStamp, HidePriceInformationForOrders FROM [dbo].[SecurityGroup]"

        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect and GetFieldNames; the first literal equals
            ' FieldNames.SecurityGroupId.
            Return New String() {"SecurityGroupId" _
                     , SecurityGroupCode _
                     , SecurityGroupDescription _
                     , Enabled _
                     , DeletedDate _
                     , CreatedDateTime _
                     , ConcurTimeStamp _
                     , HidePriceInformationForOrders}
        End Function

    End Class
#End Region


#Region " Property and Function Overrides "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SecurityGroup.FilterArguments
    End Function

    'Identify the Table Fields containing the Code and Description for
    'the Drop Down List components.  For Enhanced performance Torvovia
    'system keeps the structure of the Business Objects in memory.
    'It is sometimes necessary to consult the Database directly to refresh
    'the list as data entered on the site may change the Database contents.
    'This typically occurs if a User adds a New record and can continue to add
    'new records to the list for the selected Object.  By specifying the Database
    'table fields in the objects Class as below, it is possible to dynamically
    'refresh the lists from within methods the Class without knowing the table
    'fields used.
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Property ID maps to the key column. Any name not listed throws
        ' NotSupportedException, so a new property used in filter expressions needs a case
        ' here.
        Select Case m.Name
            Case "ID" : Return "SecurityGroupId"
            Case "SecurityGroupCode" : Return "SecurityGroupCode"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "Enabled" : Return "Enabled"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "HidePriceInformationForOrders" : Return "HidePriceInformationForOrders"
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    'This method was created as the Microsoft default could not assign an Enum associated
    'with a default Value.  This allows us to specify at the Class level whether
    'two State GenericMaintenance is used.  The value should be set to False for
    'dataobjects that also contain an "Enabled" Property and are maintained using
    'a Generic Maintenance form.
    '--------------------------------------------------------------------
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Description of this class which is unique.
    ''' Typically based on Code, Description and Enabled fields.
    ''' Provides a simple way to identify an object when only
    ''' a single identifying field is required.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' To be compatible with auditing, must be be formatted in a single line
    ''' Parseable
    ''' </remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The result is the code alone; for example, code WEB gives "WEB". Auditing
            ' requires it to stay on a single line.
            Dim s As StringBuilder = New StringBuilder()
            If s.Length > 0 Then s.Append(", ") 'Extra Separation for Code
            s.Append(Me.SecurityGroupCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Indicate the field required when executing a Generic Search
    ''' </summary>
    ''' <value>string</value>
    ''' <returns>The Default Field to use within the Find Dialog</returns>
    ''' <remarks>Class Specific - The default value indicates SecurityGroupCode</remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "SecurityGroupCode"
        End Get
    End Property

    ''' <summary>
    ''' Return the name of the Primary Key Field
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SecurityGroupId"
        End Get
    End Property

    ''' <summary>
    ''' Required by Linq Database functionality to embed List on Web Site.
    ''' Fieldname For Enum - ValueMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Class specific The value must be set dependent on the "NewCommon"</remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SecurityGroupId" 'Do not specify the Display Property using this routine
        End Get
    End Property

    ''' <summary>
    ''' Required by Linq Database functionality to embed List on Web Site.
    ''' Fieldname For Enum - DisplayMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Class specific The value must be set dependent on the "NewCommon"</remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME 'Do not specify the Display Property using this routine
        End Get
    End Property

    ''' <summary>
    ''' Table Name used in SQL Access Methods
    ''' Note: Required for Filtering on Deleted Date
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Class specific The value must be set dependent on the "NewCommon"</remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Indicates that the database has a different updated TimeStamp to what is in the object.
    ''' </summary>
    ''' <remarks>Intended to be used in an Entity Framework Model</remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#Region " Accessor Properties "
    '
    '** Auto-Generated Code
    '---------------------------------------------------------------
    'All changes made will be lost.
    'Place all business objects modifications in SecurityGroupCustomCode.vb
    ''' <summary>
    ''' Define the Record Identifier, update inherited parent class object.
    ''' </summary>
    ''' <value></value>
    ''' <returns>The value used to Uniqely identify a record</returns>
    ''' <remarks></remarks>
    Public Overrides Property [ID]() As Object
        Get
            ' 0 stands for a record without a key. OpenRecord, DeleteRecord and RecordData
            ' treat 0 as "not yet saved".
            If IsDBNull(mDataRow("SecurityGroupId")) Then
                Return 0
            Else
                Return mDataRow("SecurityGroupId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SecurityGroupId") = DBNull.Value
            Else
                mDataRow("SecurityGroupId") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "SecurityGroupCode")>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property SecurityGroupCode() As String
        Get
            ' New rows default to "" in mDataTableInit, so CStr receives a string rather than
            ' DBNull.
            Return CStr(mDataRow("SecurityGroupCode"))
        End Get
        Set(ByVal value As String)
            ' Leading and trailing spaces are removed before storing, so "  WEB " is saved and
            ' checked for uniqueness as "WEB". Trim turns Nothing into "".
            mDataRow("SecurityGroupCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "SecurityGroupDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property SecurityGroupDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trimmed like the code, so a description of spaces only becomes "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Enabled")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "Enabled")>
    <UIHint("CheckBox")>
    Public Property Enabled() As Boolean
        Get
            Return CBool(mDataRow("Enabled"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Enabled") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' The column defaults to EmptyDateValue, so a new row never holds DBNull here.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is stored as EmptyDateValue, so both mean "not deleted".
            ' RecordIsDeleted is kept in step with the stored value on every assignment.
            If value = Date.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull is reported as Date.MinValue. AddNew fills this value in memory, but the
            ' insert does not write it and the save does not read it back.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing. A new row has no timestamp until its first insert
            ' returns one.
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

    <System.ComponentModel.DisplayName("Hide Price Information For Orders")>
    <RadPropertyKey("[dbo].[SecurityGroup]", "HidePriceInformationForOrders")>
    <UIHint("CheckBox")>
    Public Property HidePriceInformationForOrders() As Boolean
        Get
            Return CBool(mDataRow("HidePriceInformationForOrders"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("HidePriceInformationForOrders") = value
        End Set
    End Property

#End Region

#Region "Child Object Accessor Properties "

    Public ReadOnly Property SecurityGroupFunctionalitys() As List(Of SecurityGroupFunctionality)
        Get
            Dim o As SecurityGroupFunctionality = New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
            ' Each read creates a new SecurityGroupFunctionality object and calls its list
            ' method. Hold the returned list if it is needed more than once.
            Return o.ListAsSecurityGroupFunctionalitysBySecurityGroupId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property WebPortalUsers() As List(Of WebPortalUser)
        Get
            Dim o As WebPortalUser = New WebPortalUser(mSysArgs, mDbTransaction)
            ' Each read creates a new WebPortalUser object and calls its list method, passing
            ' CreatedDateTime as the date argument.
            Return o.ListAsWebPortalUsersBySecurityGroupId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property


#End Region

#Region " Data Methods "

    '--------------------------------------------------------------------------------------------
    '**  COMMON DATA ACCESS METHODS
    '   Create a new record, set defaults where appropriate
    '--------------------------------------------------------------------------------------------
    Public Overrides Sub AddNew()
        ' Clearing OldId and setting mbIsNew make the next SaveRecord build an INSERT.
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False 'Compatibility with Entity Framework
        Me.mDataRow = Me.CreateDataRow()
        'Set Initial default values for a New Record
        Me.mDataRow("CreatedDateTime") = System.DateTime.Now
        ' Starting at the empty date marks the new record as not deleted for both the
        ' DeletedDate getter and RecordIsDeleted.
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Makes a record which has been opened into a new record by resetting
    ''' appropriate fields. If it has already been set as New then do nothing.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        '*-- START OF CUSTOMIZATION INSERTION POINT

        mbIsNew = True
        ' Every other field keeps its opened value, so a clone that is saved without a new
        ' code fails the uniqueness check against its source.
        Me.OldId = 0 'set to 0 to force dataprovider to decide on Insert or Update when saving
        mDataRow("SecurityGroupId") = 0

        '*-- END OF CUSTOMIZATION INSERTION POINT

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Test for the existance of a Primary Key
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Tests for the Existance of a record where the Primary Key is equal to the 
    ''' value passed in the routine. This method cannot be used to determine
    ''' whether the object has been related OK to the Database. 
    ''' To test if the object has been read from or written to the database
    ''' use the property [Record is detailed]
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Nothing passes this test, and CInt turns it into 0, so the lookup runs for id 0.
        If (IsDBNull(value)) Then Return False
        Dim fa As New SecurityGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .Id = CInt(value)
            Return Me.RecordExists(fa)
        End With
    End Function

    ''' <summary>
    ''' Initialise Data Row passed as a parameter.
    ''' </summary>
    ''' <param name="dataRow">DataRow which is to be initialised</param>
    ''' <remarks>
    ''' Used as a routine to add a row manually to a Datatable whilst
    ''' Ensuring that DBnull values are allocated properly.
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance supplies a row from a table built by mDataTableInit, so the copied
        ' columns start with the same defaults as AddNew.
        Dim o As SecurityGroup = New SecurityGroup(mSysArgs, mDbTransaction)
        Dim r As DataRow = o.mDataTable.NewRow
        Me.InitDataRow(dataRow, r, FieldNames.ToArray)
    End Sub
    '--------------------------------------------------------------------------------------------
    '**  COMMON OPEN ACCESS METHODS
    '--------------------------------------------------------------------------------------------
    Public Function GetIdByCode(ByVal value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        'Return default Field Names (columns) as Array which are used as part of Open Record select statement
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Read record from Database and populate object instance with values.
    ''' Effectively refreshes values held in object.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Opens a record where the Primary Key is equal to the 
    ''' value passed in the routine. This method cannot be used to determine
    ''' whether the object has been related OK to the Database. 
    ''' To test if the object has been read from or written to the database
    ''' use the property [Record is detailed]
    ''' </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        'If the current object has changes, these changes will be lost
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(MethodResultStatus.UnExpectedError, "Unable to open record where Id has not been specified.")
        ' An id of 0 is refused above before any query runs, because 0 marks an unsaved
        ' record.
        Dim fa As New SecurityGroup.FilterArguments
        With fa
            'Clear the structure of the FilterArguments
            '(force all elements to recognise 'UnUsed' status)
            .ClearFilterParameters()
            .Id = CInt(value)
            'read the record from the DataBase!!
            Return Me.OpenRecordByFilterArguments(fa)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region "BO Open Record Methods"

    ''' <summary>
    ''' Open this object using values in specified fields.
    ''' May provide an optional post-open action to be performed after the object is opened.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Class specific The rational used to relate to values.</remarks>
    Public Function OpenRecordBySecurityGroupCode(ByVal securityGroupCode As String) As IMethodResult
        Dim fa As New SecurityGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            ' Codes are trimmed when stored, so pass a trimmed code to match.
            .SecurityGroupCode = securityGroupCode
            Return Me.OpenRecordByFilterArguments(fa) 'Return the Result
        End With
    End Function

#End Region

    ''' <summary>
    ''' Test for the existance of a full or partial candidate key.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Tests for the Existance of a record where the Candidate key field
    ''' values are equal to the corresponding values specified in the object.
    ''' </remarks>
    Public Function RecordExistsForSecurityGroupCode(ByVal securityGroupCode As String) As Boolean
        Dim fa As New SecurityGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            ' Unlike ValidateRecordUsingDatabase, this does not exclude the current record, so
            ' it is True when this record itself holds the code.
            .SecurityGroupCode = securityGroupCode
            Return Me.RecordExists(fa)
        End With
    End Function

    ''' <summary>
    ''' Saves a record which can be comprised of one or more tables. It is saved using SaveBatch
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save record to Database, performing Validation checks prior to saving.
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Where required any enhancements for Client Side validation may be entered within this function.
    ''' After validation performs update (if existing record) or insert (if a new database record).
    ''' If a New Record then all fields are added, for subsequent updates only changed fields
    ''' are processed.
    ''' </remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before saving because mbIsNew is cleared after a successful
        ' insert. Audit and broadcast must still report NewStatus for that insert.
        Dim MethodResult As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.NewStatus
        Else
            eAction = IObjectEvents.zalbeRexAction.UpdateStatus
        End If

        ' For the cloud client types the whole save is handed to DalvaVanProvider, and the
        ' method returns before anything below runs. ValidateRecord, the code uniqueness
        ' check, the concurrency check, the audit entry and the OldId and mbIsNew updates
        ' happen only on the local SQL Server path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                Dim mr As New MethodResult
                ' On failure the provider's text is left in ErrorMessage, and the result is
                ' DataProviderError.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eAction, Me.ID)
                    End If
                    mr.Result = MethodResultStatus.Successful
                Else 'Failed to update record
                    mr.Result = MethodResultStatus.DataProviderError
                End If
                Return mr
            Case Else 'do nothing
        End Select

        ' This is reset on every attempt, and only a zero-row save sets it again.
        Me.ReOpenRequired = False
        Dim ValidationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        'If there are broken business rules then DO NOT save, instead report
        'the business rules to the caller.
        ValidateRecordUsingDatabase(ValidationErrors)
        If ValidationErrors.Count > 0 Then
            Return New MethodResult(ValidationErrors)
        Else 'Cleared any broken business rules, save the record!
            ' With nothing changed, no SQL runs and no audit or broadcast happens. mbIsNew and
            ' OldId stay as they were.
            If Not Me.HasChanges Then
                'No changes to save so return saved status OK but do not 'saveBusiness Rules
                Return New MethodResult(MethodResultStatus.Successful)
            Else
                Try
                    Dim mc As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                    'Execute the saved DbCommand object.
                    If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, mc) = 0 Then
                        'A concurrency error has occurred; another user has updated the database
                        'before this could be saved.
                        Me.ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.ConcurrencyError)
                    Else 'Update the object with any information from the Db
                        If mbIsNew Then
                            ' Only an insert needs the new key. SCOPE_IDENTITY in the insert
                            ' batch returns the identity made by that statement. The update
                            ' batch simply echoes WhereId.
                            mDataRow("SecurityGroupId") = CType(mDb.GetParameterValue(mc, "ReturnId"), Integer)
                        End If
                        ' The constant is never empty, so the new timestamp is always copied
                        ' back after a save. Without it, the next update would send the old
                        ' timestamp and fail as a concurrency error.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mc, "ConcurTimeStamp")
                        End If
                        ' The audit runs before AcceptChanges, so at that point the DataRow
                        ' still holds both its original and current versions. After
                        ' AcceptChanges the current values become the original ones.
                        Me.SaveRecordAudit(eAction)  'Audit the update procedure
                        Me.mDataRow.AcceptChanges()  'Ensure a Row which has been added or modified is tracked as OK
                        If broadCastEvents Then Me.Broadcast(eAction, Me.ID) 'Tell everybody we've changed, added or deleted the record
                        ' OldId becomes the WhereId of the next update and the id checked by
                        ' IsTimeStampCurrent. It must be set after ID is read back, because an
                        ' insert only learns its key from ReturnId.
                        Me.OldId = Me.ID  'Set OldKey Value to reflect current key (may have changed after save!)
                        mbIsNew = False
                        MethodResult.Result = MethodResultStatus.Successful
                    End If
                Catch ex As Exception
                    ' Any exception becomes a failed result rather than propagating. mbIsNew,
                    ' OldId and the row state remain as before the attempt, so the same object
                    ' can be saved again.
                    MethodResult = New MethodResult("Error Saving Security Group", ex)
                End Try
                Return MethodResult
            End If
        End If
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                   ByVal parentObjectTypeName As String, _
                                   ByVal parentId As Object, _
                                   ByVal checkedValues() As Object, _
                                   ByVal unCheckedValues() As Object, _
                                   ByVal optionalArgument As Object) As IMethodResult
        ' The cloud client types hand the whole checked-list save to DalvaVanProvider, and the
        ' loops below are skipped.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = MethodResultStatus.Successful
                Else 'Failed to update record
                    mr.Result = MethodResultStatus.DataProviderError
                End If
                Return mr
            Case Else 'do nothing
        End Select

        'By Default default this routine performs addnew or deletes as required - no IsDirty check on parent
        Dim ParentIdInt As Integer = CInt(parentId)
        'Iterate through checked values
        Dim iCount As Integer  'Used to check if a record can be added manually or not
        Dim fa As SecurityGroup.FilterArguments = New SecurityGroup.FilterArguments
        With fa
            For iCount = 0 To checkedValues.Length - 1
                Dim iValue As Integer = CInt(checkedValues(iCount))
                .ClearFilterParameters()
                If Not Me.RecordExists(fa) Then
                    Me.AddNew()
                    Dim rr As IMethodResult = Me.SaveRecord(False)
                    ' The first failed save stops the loop. Saves already made in earlier
                    ' iterations are not undone here.
                    If rr.Result <> MethodResultStatus.Successful Then Return rr 'Abort and return unsuccessful save
                End If
            Next iCount
            'Iterate through unchecked values
            For iCount = 0 To unCheckedValues.Length - 1
                Dim iValue As Integer = CInt(unCheckedValues(iCount))
                .ClearFilterParameters()
                .Id = iValue
                If Me.RecordExists(fa) Then
                    Me.EnforceDelete = True
                    Dim rr As IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                    ' Checked values are processed before unchecked ones, and the first failed
                    ' delete ends the method.
                    If rr.Result <> MethodResultStatus.Successful Then Return rr 'Abort and return unsuccessful save
                End If
            Next iCount
        End With
        Return New MethodResult(MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Determines if there have been changes to the object since the data
    ''' was last read from or written to the database.
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' Returns one of three possible values
    ''' -1 = True (Has Changes)
    '''  0 = False (No Changes)
    ''' >1 = True (Has Changes as Parent record was locked when update attempted)
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            '** Auto-Generated Code
            '---------------------------------------------------------------
            'All changes made will be lost.
            'Place all business objects modifications in "SecurityGroupCustomCode.vb"
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Make a Command object which is used to save the current record
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <param name="bIsInsert">Specifies thaty a new row is to be added.</param>
    ''' <returns>A Command object which is used to save the current record.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim MyCommand As DbCommand
        'The Database command object is created either by calling a [Insert] or [Update] Stored Procedure
        If mbIsNew Then
            ' The choice follows mbIsNew, and the parameters follow bIsInsert, so the two must
            ' agree.
            MyCommand = Me.CreateInsertDbCommand(myDb)
        Else
            MyCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        'The Database command object is populated with the Parameters required to execute the Stored Procedure
        Me.SaveRecordDbCommandCreateAddParameters(myDb, MyCommand, bIsInsert)
        Return MyCommand
    End Function

    ''' <summary>
    ''' Create Insert Command for this object.
    ''' Overriding normal procedure as should be more efficient
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks>Ensure that primary id is assigned to "ReturnId" after insert</remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlStringBuild As System.Text.StringBuilder = New System.Text.StringBuilder

        sqlStringBuild.Append("INSERT INTO [dbo].[SecurityGroup](")
        sqlStringBuild.Append("SecurityGroupCode")
        sqlStringBuild.Append(", SecurityGroupDescription")
        sqlStringBuild.Append(", Enabled")
        sqlStringBuild.Append(", DeletedDate")
        sqlStringBuild.Append(", HidePriceInformationForOrders")
        sqlStringBuild.Append(") VALUES(")
        sqlStringBuild.Append(" @SecurityGroupCode")
        sqlStringBuild.Append(", @SecurityGroupDescription")
        sqlStringBuild.Append(", @Enabled")
        sqlStringBuild.Append(", @DeletedDate")
        sqlStringBuild.Append(", @HidePriceInformationForOrders")
        'Note: Pick up ID of newly added record for subsequent assignment to object after update.
        sqlStringBuild.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroup] WHERE SecurityGroupId= SCOPE_IDENTITY()")

        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY still refers to the
        ' row just inserted. Its id and server-generated ConcurTimeStamp come back through the
        ' ReturnId and ConcurTimeStamp output parameters. CreatedDateTime is not in the column
        ' list, and it is not read back either.
        Return myDb.GetSqlStringCommand(sqlStringBuild.ToString)
    End Function

    ''' <summary>
    ''' Create Update Command for this object.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks>Ensure that primary id is assigned to "ReturnId" after insert</remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlStringBuild As System.Text.StringBuilder = New System.Text.StringBuilder
        sqlStringBuild.Append("UPDATE [dbo].[SecurityGroup] SET ")
        sqlStringBuild.Append(Me.SaveRecordUpdateSQLGet())
        ' This is an optimistic concurrency check. The row is only updated while its
        ' ConcurTimeStamp still equals the value read earlier. If another user saved first,
        ' the stored timestamp differs, no row is affected, and SaveRecord reports
        ' ConcurrencyError.
        sqlStringBuild.Append(" WHERE SecurityGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        'Note: Pick up ID of newly added record for subsequent assignment to object after update.
        sqlStringBuild.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroup] WHERE SecurityGroupId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlStringBuild.ToString)
        ' WhereId comes from OldId, the key the record was read or last saved with, not from
        ' the current ID. The WHERE clause therefore targets the row that was opened, even if
        ' ID is changed in memory before saving.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Populate the Command Object to save changes to the Database
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SecurityGroupCode", DbType.String, Me.SecurityGroupCode)
        myDb.AddInParameter(myDbCommand, "SecurityGroupDescription", DbType.String, Me.SecurityGroupDescription)
        myDb.AddInParameter(myDbCommand, "Enabled", DbType.Boolean, Me.Enabled)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "HidePriceInformationForOrders", DbType.Boolean, Me.HidePriceInformationForOrders)
        Dim p As System.Data.SqlClient.SqlParameter
        'TimeStamp is only returned after an insert, ensure that we retrieve an appropriate value
        p = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier timestamp, so the parameter is output only. An update sends
        ' the timestamp it read for the WHERE match, and the trailing SELECT replaces it with
        ' the new value. This direction must match the SQL chosen by mbIsNew, so callers pass
        ' mbIsNew as bIsInsert.
        If bIsInsert Then 'Get TimeStamp value which is generated for an Insert
            p.Direction = System.Data.ParameterDirection.Output
        Else 'Update TimeStamp value which is generated for an Insert
            p.Direction = System.Data.ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' Both batches assign ReturnId, so it is always readable after execution.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Test the Validity of an item of data in a record, if an issue is detected an ISaveResult object
    ''' is returned with the relevant information. By Default after these tests are completed a call is
    ''' made to IsValid to determine of a the database contains a clashing Candidate Key.
    ''' </summary>
    ''' <returns>List of issues found</returns>
    ''' <remarks>
    ''' As a minimum all "Not Null" fields should be tested to ensure that a value has been provided.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Insert additional customisation / Business Rule checking in ObjectMapCustomCode module.
        Dim ValidateRecordResultList As New List(Of IValidateRecordResult)
        'Add Server side rule to ensure that a Code is provided.
        If String.IsNullOrEmpty(Me.SecurityGroupCode) Then
            ' This check sees the stored value, so a code of spaces only has already been
            ' trimmed to "" and is rejected here.
            ValidateRecordResultList.Add(New ValidateRecordResult(FieldNames.SecurityGroupCode, "Code must be specified."))
        End If
        'Add Server side rule to ensure that a Description is provided.
        If String.IsNullOrEmpty(Me.SecurityGroupDescription) Then
            ValidateRecordResultList.Add(New ValidateRecordResult(FieldNames.SecurityGroupDescription, "Description must be specified."))
        End If
        'Return list of items found to be invalid
        Return ValidateRecordResultList
    End Function

    'The "UNIQUE" field(s) of candidate key are tested, try and locate a record based on these values.
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim fa As New SecurityGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .SecurityGroupCode = SecurityGroupCode
            ' The record's own id is excluded so it does not clash with itself. A new record
            ' has ID 0, so every row with the same code counts. For example, saving a new
            ' group with code WEB fails if any other row already holds WEB. The message warns
            ' that deleted rows may also be the clash.
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(fa) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SecurityGroupCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            ' A stale timestamp is reported as a validation error before any SQL runs. The
            ' WHERE clause of the update catches a change made between this check and the
            ' write.
            If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End With
    End Sub

    ''' <summary>
    ''' Determine that the record being updated has a valid concurreny TimeStamp
    ''' </summary>
    ''' <returns>True if Database concurrency TimeStamp matches value in the object</returns>
    ''' <remarks>Object may be updated as record cannot be found in Database</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Check the UK values to ensure key not changed without permission
        'or no previous contact with the database.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            'Record does not support Validating the TimeStamp
            Return True
        Else
            'This table supports Concurrency TimeStamp
            Dim fa As New SecurityGroup.FilterArguments
            With fa
                'Test the Value of the UK fields which has been read from the database
                'Found a record to which matches the Candidate Key UK value already!
                .ClearFilterParameters()
                ' The id is taken from OldId, matching the WhereId the update will use.
                .Id = CInt(Me.OldId)
                .ConcurTimeStamp = Me.ConcurTimeStamp
                Return Me.IsTimeStampCurrent(fa)
            End With
        End If
    End Function

    ''' <summary>
    ''' Delete Selected Record and Children (if appropriate) if rel-rule is set to allow delete.
    ''' </summary>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' This process is handled slightly differently from a normal DeleteRecord process,
    ''' the reason if that if record is already deleted and EnforeDelete() is set to true
    ''' we must reverse the actions of the previous delete using ReActivateRecord.
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                           ByVal broadCastEvents As Boolean, _
                                           ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            ' Only the value 0 is refused here; any other id goes on to open the record.
            Return New MethodResult(MethodResultStatus.UnExpectedError, "Unable to delete " & Me.ClassNameAsWords & " & record where SecurityGroupId has not been specified.")
        End If
        Dim mr As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                mr = New MethodResult
                ' Cloud client types delegate the delete and its checks to DalvaVanProvider,
                ' and broadcast only when it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteStatus, value)
                    End If
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.DataProviderError
                End If
                Return mr
            Case Else
        End Select

        Try
            ' The result of opening is checked after the deleted-date test below, so that test
            ' reads whatever DeletedDate holds at that point.
            mr = Me.OpenRecord(value)
            'If soft deleted we must get return method result for re-activate or will loose it!
            If mr.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(MethodResultStatus.Successful) ' Record deleted OK
            End If
            If mr.Result <> MethodResultStatus.Successful Then
                Return mr 'Cannot open record
            End If
            'Test if Ok to delete
            mr = Me.DeleteRecordOK(value, True)
            If mr.Result <> MethodResultStatus.Successful Then
                Return mr
            End If
            ' Children are processed before the parent row's delete command runs.
            mr = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If mr.Result <> MethodResultStatus.Successful Then Return mr
            'Re-verify that all child records have been processed
            Dim fa As New SecurityGroup.FilterArguments

            With fa
                .ClearFilterParameters()
                .Id = CInt(value)

                Using mc As DbCommand = Me.CreateDeleteDbCommand(fa)
                    Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, mc)
                End Using
            End With
            ' This is set after the command runs, for callers that track the object's deleted
            ' state.
            Me.RecordIsDeleted = True 'In case this object is being used within Entity Framework
            Me.DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteStatus, value)
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            If TypeOf (ex) Is SqlException Then
                Dim se As SqlException = DirectCast(ex, System.Data.SqlClient.SqlException)
                If se.Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            ' Any other failure is wrapped with the class name and the original exception.
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the child object for this Parent class
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim MethodResult As New MethodResult(MethodResultStatus.UnExpectedError)
        Dim className As String = Me.ClassNameAsWords
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                ' On the cloud path the provider fills both messages and decides alone. Any
                ' failure is reported as UnExpectedError.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MethodResult.ErrorMessage, MethodResult.WarningMessage, ignoreWarnings) Then
                    MethodResult.Result = MethodResultStatus.Successful
                Else
                    MethodResult.Result = MethodResultStatus.UnExpectedError
                End If
                Return MethodResult
            Case Else
        End Select

        'Added code to ensure messages provided when connection / disconnection not possible.
        'to all parent and child tables either by deleting the parent record or disconnecting
        'the parent from it's child.  Ensures that we validate for all tables ahead of callin gthe
        'deleteRecord functionality.

        Dim portalUserCheck As New WebPortalUser(mSysArgs)
        ' Every check below runs before the method returns, so one message lists all blocking
        ' relations. Counts are taken with the current time as their date argument.
        If portalUserCheck.RecordCountBySecurityGroupId(CInt(Me.ID), DateAndTime.Now) > 0 Then
            MethodResult.ErrorMessage = "Cannot delete a Security Group which is being used by Web Portal Users"
            MethodResult.Result = MethodResultStatus.UnExpectedError
        End If

        Dim securityGroupFunctionalitys As New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
        Dim securityGroupFunctionalitysCount As Integer = securityGroupFunctionalitys.RecordCountBySecurityGroupId(CInt(value), DateTime.Now)
        If securityGroupFunctionalitysCount > 0 Then
            MethodResult.ErrorMessage &= (String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete{3}", className, securityGroupFunctionalitysCount, securityGroupFunctionalitys.ClassNameAsWords, vbCrLf))
        End If

        Dim webPortalUser As New WebPortalUser(mSysArgs, mDbTransaction)
        Dim webPortalUserCount As Integer = webPortalUser.RecordCountBySecurityGroupId(CInt(value), DateTime.Now)
        If webPortalUserCount > 0 Then
            MethodResult.ErrorMessage &= (String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete{3}", className, webPortalUserCount, webPortalUser.ClassNameAsWords, vbCrLf))
        End If

        ' Any error text fails the check. Result is still the UnExpectedError set when
        ' MethodResult was created.
        If Len(MethodResult.ErrorMessage) > 0 Then
            'Repeated code to test if there was an error or warning, if warning then
            'test to see if it can be ignored.
            Return MethodResult
        ElseIf ignoreWarnings Then
            ' With errors absent and warnings ignored, a new success result is returned and
            ' any warning text is dropped.
            Return New MethodResult(MethodResultStatus.Successful)
        ElseIf Len(MethodResult.WarningMessage) > 0 Then
            ' A warning left unignored blocks the delete, because Result is still
            ' UnExpectedError here.
            Return MethodResult
        End If
        MethodResult.Result = MethodResultStatus.Successful
        Return MethodResult
    End Function

    ''' <summary>
    ''' Delete all records from a supplied array, does all logic to call broadcast etc
    ''' May not be compatible with all classes.
    ''' </summary>
    ''' <param name="ids">Array of Primary Keys(Id) values</param>
    ''' <param name="broadCastEvents">Broadcasts Delete Events for class</param>
    ''' <param name="ignoreWarnings">component.Delete methods may return warnings which have no implication of delete not being able to complete</param>
    ''' <param name="allowEnforcedDelete">SoftDelete may be permitted where there are referential Integerity issues</param>
    ''' <returns>IMethodResult (success/failure) for the command as a whole.</returns>
    ''' <remarks>Compatible with all Ids object types | method expects primary key (Id) as parameter </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' A new SecurityGroup built from mSysArgs alone is passed for the base class to work
        ' with.
        Return MyBase.DeleteRecordsByIds(New SecurityGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete All Records from Database - Use with extreme Caution
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' For Safety purposes it will cascade any parent delet rule and delete
    ''' all child records prior to deleting parent.
    ''' Recommend that this functionality only is used if Ok to delete data tables not
    ''' Customer or System defined system data.
    ''' </remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter is not cleared, so the default DeletedDate parameter from the constructor
        ' stays in force for this delete.
        Dim filterArgs As New SecurityGroup.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed here, and the result is always success. DeleteRecordOK already
    ''' refuses the delete while functionality or web portal user rows still refer to the group.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(MethodResultStatus.Successful)
        Catch Ex As Exception
            Return New MethodResult("Error deleting child records for Security Group", Ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        '**// Auto-Generated Code
        '//---------------------------------------------------------------
        'All changes made will be lost.
        'Place all business objects modifications within DeleteChildren function
        Dim fa As FilterArguments = New FilterArguments
        ' The default DeletedDate parameter is kept unless EnforceDelete is set, in which case
        ' the filter is cleared.
        If Me.EnforceDelete Then fa.ClearFilterParameters()
        Return fa
    End Function

    ''' <summary>
    ''' Re-Activates a soft-deleted record. Through either an Enforced Delete or a call via a UI
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>Called by Delete Method</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is never empty, so this early return is never taken for this class.
        If FieldNames.DeletedDate.Length = 0 Then Return 'Record does not support a field named
        ' A separate instance is opened and saved, so this object's own field values and state
        ' are left untouched by the reactivation.
        Dim bo As New SecurityGroup(Me.mSysArgs, mDbTransaction)
        Dim mr As IMethodResult
        mr = bo.OpenRecord(value)
        If mr.Result <> MethodResultStatus.Successful Then
            ' Failures throw ApplicationException instead of returning a result, so callers of
            ' ReActivateRecord must catch.
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        'Use FetchList to determine the DeletedDate value required for child' records, backup 1 minute 
        'to compensate for processing time
        Dim originalDeletedDate As DateTime = bo.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also sets RecordIsDeleted to False when the empty date is
        ' assigned.
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue 'This should re-set 
        ' The parent is saved before any child is touched. If this save fails, the exception
        ' leaves every child still deleted.
        mr = bo.SaveRecord()
        If mr.Result <> MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        'ReActivate Child Objects which have specified rel-rule to deleted cascade action
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Called by Re-Activate Parent record to re-activate the child
    ''' </summary>
    ''' <param name="value">Parent identifier</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

        Dim bo_securityGroupFunctionality As New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
        ' Only children listed for originalDeletedDate are reactivated; how that date selects
        ' them is decided by the child's list method.
        Dim cb_securityGroupFunctionality As List(Of SecurityGroupFunctionality) = bo_securityGroupFunctionality.ListAsSecurityGroupFunctionalitysBySecurityGroupId(CInt(value), originalDeletedDate)
        For Each child As SecurityGroupFunctionality In cb_securityGroupFunctionality
            child.ReActivateRecord(child.ID)
        Next

        Dim bo_webPortalUser As New WebPortalUser(mSysArgs, mDbTransaction)
        Dim cb_webPortalUser As List(Of WebPortalUser) = bo_webPortalUser.ListAsWebPortalUsersBySecurityGroupId(CInt(value), originalDeletedDate)
        For Each child As WebPortalUser In cb_webPortalUser
            child.ReActivateRecord(child.ID)
        Next

    End Sub

#End Region

#Region " Security Group FECTH and LIST (Filter) Methods "

    ''' <summary>
    ''' Return a Generic List.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Calls overloaded method</remarks>
    Public Function SecurityGroups() As System.Linq.IQueryable(Of SecurityGroup)
        ' A fresh filter keeps its default DeletedDate parameter, unlike
        ' ListAsSecurityGroups(), which passes Nothing.
        Return Me.SecurityGroups(New SecurityGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a List of Security Groups in a Linq Queryable, not intended to be 
    ''' exposed as Public Property Type in Web Service
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SecurityGroups(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of SecurityGroup)
        '** Auto-Generated Code - function does not contain any custom code
        ' ... or customisation has been moved to the "ListCustomCode" function
        Dim al As New List(Of SecurityGroup)
        Dim dt As DataTable
        Dim o As SecurityGroup
        Const FullSelect As String = "SELECT  SecurityGroupId, SecurityGroupCode, SecurityGroupDescription, Enabled, DeletedDate, CreatedDateTime, ConcurTimeStamp, HidePriceInformationForOrders FROM [dbo].[SecurityGroup]"
        Const OptionalParams As String = ""

        Using mc As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FullSelect, OptionalParams)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mc)
        End Using

        For Each r As DataRow In dt.Rows
            o = New SecurityGroup(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            al.Add(o)
        Next

        ' The rows are already read into memory. Further LINQ operators on this IQueryable run
        ' over the array, not as SQL.
        Return al.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Return a List as a DataTable
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Calls Overloaded method with an empty set of Arguments 
    ''' - all records returned.</remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New SecurityGroup.FilterArguments())
    End Function

    ''' <summary>
    ''' Return a List as a DataTable
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Calls Overloaded method based on filterArgs.
    ''' Assumes first field named "Code", Second Field Description.
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, ISystemArguments.ClientTypeIndex.ArubaDatabase
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'Execute code performed when running local servers
        End Select

        Dim optionalCustomisationMethod As String = filterArgs.OptionalStringArgument
        Dim selectSql As String
        Dim orderBySql As String
        Dim optionalCodeName As String
        ' In Visual Basic, a Nothing string compares equal to "", so an unset
        ' OptionalStringArgument takes this branch. Any other value throws SystemException.
        If optionalCustomisationMethod = "" Then
            selectSql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            optionalCodeName = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim FilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using mc As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, FilterWhere, orderBySql, optionalCodeName)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mc)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim optionalCustomisationMethod As String = filterArgs.OptionalStringArgument
        Dim orderByCode As String
        Dim orderBySql As String
        Dim selectSQL As String
        If optionalCustomisationMethod = "" Then
            orderByCode = ""
            orderBySql = ""
            selectSQL = "SELECT  [dbo].[SecurityGroup].SecurityGroupId As [ID], [dbo].[SecurityGroup].SecurityGroupCode AS [Code] FROM [dbo].[SecurityGroup]"
            ' Combo lists return ID and Code columns only, sorted by code.
            orderBySql = " ORDER BY [dbo].[SecurityGroup].SecurityGroupCode ASC"
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim FilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Unlike ListAsDataTable, this has no cloud branch of its own.
        Return MyBase.FetchListForComboControl(filterArgs, selectSQL, FilterWhere, orderBySql, orderByCode)
    End Function

    ''' <summary>
    ''' Defines "optimum" List for display within a Combo Box
    ''' providing both Code and Description
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>Datatable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlWithDescription(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim optionalCustomisationMethod As String = filterArgs.OptionalStringArgument
        Dim orderByCode As String
        Dim orderBySql As String
        Dim selectSQL As String
        If optionalCustomisationMethod = "" Then
            orderByCode = ""
            orderBySql = ""
            selectSQL = "SELECT  [dbo].[SecurityGroup].SecurityGroupId As [ID], [dbo].[SecurityGroup].SecurityGroupCode AS [Code], [dbo].[SecurityGroup].SecurityGroupDescription AS [Description] FROM [dbo].[SecurityGroup]"
            orderBySql = " ORDER BY [dbo].[SecurityGroup].SecurityGroupCode ASC"
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim FilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, selectSQL, FilterWhere, orderBySql, orderByCode)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim checkCols() As String = {"SecurityGroupCode"}
        ' Field names are mapped before the uniqueness test, so the check uses the names as
        ' they appear in datTable.
        checkCols = MyBase.GetMappedFieldNames(checkCols) 'Get XReffed fields
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, checkCols)

    End Function

    ''' <summary>
    ''' Defines "Extreme List" for display within a Data Grids, includes all columns.
    ''' </summary>
    ''' <param name="filterArgs">Specifies records and fields to be returned</param>
    ''' <returns></returns>
    ''' <remarks>Calls overloaded method</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Defines "Extreme List" for display within a Data Grids, includes all columns.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="orderBySql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, _
                                        ByVal orderBySql As String) As Object
        ' A Nothing argument is replaced by a new filter, which carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New SecurityGroup.FilterArguments
        Dim optionalCustomisationMethod As String = filterArgs.OptionalStringArgument
        'Check to see if alternative Sort Order has been supplied, if so may need to customise
        '?optionalCustomisationMethod = "" if none is specified
        Dim selectSql As String
        Dim optionalCodeName As String
        If optionalCustomisationMethod = "" Then
            selectSql = "SELECT [dbo].[SecurityGroup].SecurityGroupId AS [ID], [dbo].[SecurityGroup].SecurityGroupCode AS [Code], [dbo].[SecurityGroup].SecurityGroupDescription AS [Description], [dbo].[SecurityGroup].Enabled AS [Enabled], [dbo].[SecurityGroup].DeletedDate AS [Deleted Date], [dbo].[SecurityGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SecurityGroup].HidePriceInformationForOrders AS [Hide Price Information For Orders] FROM [dbo].[SecurityGroup] "
            optionalCodeName = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If
        Dim FilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, selectSql, FilterWhere, orderBySql, optionalCodeName)
    End Function

    ''' <summary>
    ''' Return Product-Specific Data set
    ''' </summary>
    ''' <param name="fetchName">Name of the Fetch to be executed</param>
    ''' <param name="filterArgs">parameters to be passed to the fetch</param>
    ''' <returns>Customised DataSet</returns>
    ''' <remarks>Client/Server Compatible</remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else 'do nothing
        End Select

        ' No fetch names are handled locally, so on the SQL Server path every name throws.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Generic Call to Allow custom customisations which may be accessed by a 
    ''' Specified Name, used to request actions and allow passing and reading of 
    ''' "encrypted" (Serialised) strings used to contain identity and and dates etc,
    ''' as appropriate.
    ''' </summary>
    ''' <param name="methodName">
    ''' A String which relates to a specific resultset which is passed back to
    ''' the calling routine.
    ''' </param>
    ''' <param name="szData">Serialised Data resuired to perform action.</param>
    ''' <returns>Boolean - true if successful</returns>
    ''' <remarks>Depending on methodName a custom operation may be called server 
    ''' side to retrieve or update data based on contents of szData
    ''' </remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else 'do nothing
        End Select

        ' No method names are handled locally, so on the SQL Server path every call returns
        ' False with errmsg set.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AzureDatabase, _
              ISystemArguments.ClientTypeIndex.ArubaDatabase
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else 'do nothing
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Return a List
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Calls overloaded method</remarks>
    Public Function ListAsSecurityGroups() As List(Of SecurityGroup)
        ' Nothing is passed rather than a new FilterArguments, so no default DeletedDate
        ' parameter is added to this query.
        Return Me.ListAsSecurityGroups(Nothing)
    End Function

    ''' <summary>
    ''' Returns a List of Security Groups
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsSecurityGroups(ByVal filterArgs As IFilterArguments) As List(Of SecurityGroup)
        '** Auto-Generated Code
        '---------------------------------------------------------------
        Const FullSelect As String = "SELECT  SecurityGroupId, SecurityGroupCode, SecurityGroupDescription, Enabled, DeletedDate, CreatedDateTime, ConcurTimeStamp, HidePriceInformationForOrders FROM [dbo].[SecurityGroup]"
        Dim al As New List(Of SecurityGroup)
        Dim dt As DataTable
        Dim o As SecurityGroup
        Const OptionalParams As String = ""

        Using mc As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FullSelect, OptionalParams)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, mc)
        End Using

        For Each r As DataRow In dt.Rows
            o = New SecurityGroup(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            al.Add(o)
        Next

        Return al
    End Function

    ''' <summary>
    ''' Returns a list of records with a Deleted Date
    ''' greater than or equal to the supplied Value object.
    ''' </summary>
    ''' <param name="Value">Object to be used to filter data</param>
    ''' <returns>Typed Queryable Object</returns>
    ''' <remarks>
    ''' Only returns records from the parent table
    ''' therefore suitable for populating a datagrid etc.
    ''' For Child Records pass the "Value" of the parent FK field value.
    ''' </remarks>
    Public Function SecurityGroupsByDeletedDate(ByVal Value As Date) As IQueryable(Of SecurityGroup)
        Dim fa As New SecurityGroup.FilterArguments
        ' Live rows hold EmptyDateValue. They therefore appear in this result whenever Value
        ' is not later than that constant, alongside rows deleted on or after Value.
        fa.DeletedDate(">=") = Value
        Return Me.SecurityGroups(fa)
    End Function

    ''' <summary>
    ''' Returns a list of records with a Deleted Date
    ''' greater than or equal to the supplied Value object.
    ''' </summary>
    ''' <param name="Value">Object to be used to filter data</param>
    ''' <returns>Datatable containing records</returns>
    ''' <remarks>
    ''' Only returns records from the parent table
    ''' therefore suitable for populating a datagrid etc.
    ''' For Child Records pass the "Value" of the parent FK field value.
    ''' </remarks>
    Public Function ListAsDataTableByDeletedDate(Value As Date) As DataTable
        Dim fa As New SecurityGroup.FilterArguments
        fa.DeletedDate(">=") = Value
        Return Me.ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Returns a list of records with a Deleted Date
    ''' greater than or equal to the supplied Value object.
    ''' </summary>
    ''' <param name="Value">Object to be used to filter data</param>
    ''' <returns>Typed Array Object</returns>
    ''' <remarks>
    ''' Only returns records from the parent table
    ''' therefore suitable for populating a datagrid etc.
    ''' For Child Records pass the "Value" of the parent FK field value.
    ''' </remarks>
    Public Function ListAsSecurityGroupsByDeletedDate(Value As Date) As List(Of SecurityGroup)
        Dim fa As New SecurityGroup.FilterArguments
        fa.DeletedDate(">=") = Value
        Return Me.ListAsSecurityGroups(fa)
    End Function

    ''' <summary>
    ''' Returns a list of records with a Deleted Date
    ''' greater than or equal to the supplied Value object.
    ''' </summary>
    ''' <param name="Value">Object to be used to filter data</param>
    ''' <returns>DataTable Object</returns>
    ''' <remarks>
    ''' Only returns records from the parent table
    ''' therefore suitable for populating a datagrid etc.
    ''' For Child Records pass the "Value" of the parent FK field value.
    ''' </remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal Value As Date) As DataTable
        Dim fa As New SecurityGroup.FilterArguments
        fa.DeletedDate(">=") = Value
        Return Me.FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' Returns number of records with a Deleted Date
    ''' greater than or equal to the supplied Value object.
    ''' </summary>
    ''' <param name="Value">Object to be used to filter data</param>
    ''' <returns>Integer (number of records count)</returns>
    ''' <remarks>Only returns records from the parent table</remarks>
    Public Function RecordCountByDeletedDate(ByVal Value As Date) As Integer
        Dim fa As New SecurityGroup.FilterArguments
        fa.DeletedDate(">=") = Value
        Return Me.RecordCount(fa)
    End Function

#End Region

#Region " New Methods "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        ' Pass on System Parameters used to create connections to Database
        ' Call common routine to reset all "New and Open Record" instance values
        ' initialised by zalbeRex.

    End Sub

    ''' <summary>
    ''' Initialise uninitialised instance variables and system resources used by this class.
    ''' </summary>
    ''' <param name="sysArgs">Used to define Database connectivity and caller information.</param>
    ''' <param name="transaction">May specify transaction to execute methods as part of</param>
    ''' <remarks>
    ''' Should not have any class specific code defined in this routine, this allows
    ''' any instance variables to be overwritten when new methods called.
    ''' </remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                                      ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' This name appears in delete error messages and in DeleteRecordOK's assignment text.
        ClassNameAsWords = ClassNameToText

        '-- START OF CUSTOMIZATION INSERTION POINT
        '-- considers Deleted Date functionality on/off
        UsesDeletedDate = True
        '-- END OF CUSTOMIZATION INSERTION POINT
    End Sub

    ''' <summary>
    ''' Sql command object to be used to retrieve the current object Id as used in the OpenRecord command
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Provides a method for converting the Dictionary object contained within
    ''' this object instance into a Dataset structure or Table Collection pass each table as a parameter
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A Linq-created object may have no row yet, so one is made before the values are
            ' copied in.
            If mDataRow Is Nothing Then 'to ensure compatible with linq
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            'Ensure Identity values etc are correct
            Me.OldId = Me.ID 'Ensure that the current Unique "NEW/UPDATE" status value is recorded
            ' A record counts as new exactly when its key is 0. OldId is copied first, so a
            ' record loaded with a key updates that row on save.
            mbIsNew = CInt(mDataRow("SecurityGroupId")) = 0 'Reset as required
            'Compatibility with Linq (records MUST not have nulls for not null deleted date columns)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
    End Property

    ''' <summary>
    ''' Initialise the Data Table structure, which holds the current object values.
    ''' </summary>
    ''' <remarks>AddNew calls this method to initialise the Data View structure</remarks>
    Protected Overrides Sub mDataTableInit()
        '
        ' Define the Table which will become the DataView and establish the Data Column Primary Key
        mDataTable = New DataTable

        '** Auto-Generated Code
        '---------------------------------------------------------------
        'All changes made will be lost.
        'Place all business objects modifications within Constructors
        Dim c As DataColumn
        With Me.mDataTable
            c = New DataColumn(FieldNames.SecurityGroupId, GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn(FieldNames.SecurityGroupCode, GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)
            c = New DataColumn(FieldNames.SecurityGroupDescription, GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)
            c = New DataColumn(FieldNames.Enabled, GetType(System.Boolean))
            c.DefaultValue = False
            .Columns.Add(c)
            c = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start not deleted, matching AddNew.
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)
            ' With no default, a new row holds DBNull here, which the CreatedDateTime getter
            ' reports as Date.MinValue.
            c = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(c)
            c = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            ' A Nothing default leaves DBNull in the column, which the ConcurTimeStamp getter
            ' returns as Nothing.
            c.DefaultValue = Nothing
            .Columns.Add(c)
            c = New DataColumn(FieldNames.HidePriceInformationForOrders, GetType(System.Boolean))
            c.DefaultValue = False
            .Columns.Add(c)
        End With
    End Sub

#End Region

#Region " Data Access Methods - ambiguous arguments "

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim fa As New SecurityGroup.FilterArguments()
        fa.Id("<>") = -1
        Return Me.FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' Defines "optimum" List for display within a Combo Box
    ''' providing both Code and Description
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlWithDescription() As System.Data.DataTable
        Dim fa As New SecurityGroup.FilterArguments()
        fa.Id("<>") = -1
        Return Me.FetchListForComboControlWithDescription(fa)
    End Function

#End Region

End Class
