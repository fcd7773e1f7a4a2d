Imports System
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Reflection

<DataContract()> _
Public Class FacilityDaysToArrive
    Inherits BaseBusinessClass

#Region "Declarations"

    ''' <summary>
    ''' This constant doubles as the FacilityId column and parameter name in the INSERT, in the
    ''' added parameters and in the FilterArguments getter. Changing it renames all of those
    ''' together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FacilityId"

    '***************************************
    '* Class name as words for use by Error Messages
    ' - used when creating new instances of this class 
    '********************************
    Public Const ClassNameToText As String = "Facility Days To Arrive"

    Public Const TABLE_NAME As String = "[dbo].[FacilityDaysToArrive]"
    Private _facility As Facility
    Private _port As Port

    ''' <summary>
    ''' This flag only skips the duplicate check for new records, as ValidateRecordUsingDatabase
    ''' shows.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    'String constant used when Concurrency Errors occur
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Returning this type means filters created by the base class also start with the default
    ''' DeletedDate entry.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    '*******************************************************************************
    'Purpose:       Provides the name of the database field for the associated property
    'Parameters:    name of the property
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 30/12/10          Created
    '*******************************************************************************
    Public Shared Function GetPropertysFieldName(p_Member As System.Reflection.MemberInfo) As String

        ' Only these properties may appear in filter expressions. "ID" maps to the primary key
        ' column, and any other name throws NotSupportedException.
        Select Case p_Member.Name
            Case "ID" : Return "FacilityDaysToArriveId"
            Case "FacilityId" : Return "FacilityId"
            Case "PortId" : Return "PortId"
            Case "DaysToArrive" : Return "DaysToArrive"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & p_Member.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Properties"


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    '*******************************************************************************
    'Purpose:       Unique description of object, maybe made up of several fields
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Reading Facility and Port here may open both records from the database. If
            ' either open fails, this throws an ApplicationException.
            Dim sb As New StringBuilder

            ' The builder is still empty at this point, so no separator is added before the
            ' facility. The result is "<facility>, <port>".
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Facility.UniqueDescription)

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Port.UniqueDescription)


            Return sb.ToString
        End Get
    End Property

    '*******************************************************************************
    'Purpose:       Indicates the field name to be searched when a 'Find Member'
    '               search is initiated
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    '*******************************************************************************
    'Purpose:       Provides the name of the field which contains the Primary Key
    '               of the data table
    'Parameters:    none
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 07/12/10          Created
    '*******************************************************************************
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.FacilityDaysToArriveId
        End Get
    End Property

    '*******************************************************************************
    'Purpose:       Provides the Name of the field that should be used to provide
    '               the value when binding data to a control
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            '****
            '* Value Member specifies the Field or 'Value' which is
            '* provided back by the Control when a selection is made.
            ' - typically the Primary Key or Id Field
            '*****
            Return FieldNames.FacilityDaysToArriveId
        End Get
    End Property

    '*******************************************************************************
    'Purpose:       Provides the Name of the field that should be used to provide
    '               the text when binding data to a control
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            '****
            '* Display Member specifies the Field or 'Text' which is displayed
            ' - typically a descriptive field, code etc.
            '*****
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '*******************************************************************************
    'Purpose:       TableName provides the name of the table.
    'Parameters:    none
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME

        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Dim bHasBeenUpdated As Boolean

            bHasBeenUpdated = MyBase.ObjectHasBeenUpdated

            Return bHasBeenUpdated


        End Get
    End Property


    Public Overrides Property ID() As Object
        Get
            ' A row without an id reads as 0, the same value that marks a new record.
            If IsDBNull(mDataRow(FieldNames.FacilityDaysToArriveId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.FacilityDaysToArriveId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.FacilityDaysToArriveId) = DBNull.Value
            Else
                mDataRow(FieldNames.FacilityDaysToArriveId) = Value
            End If
        End Set
    End Property


    <DisplayName("Facility"),
    RadPropertyKey(TABLE_NAME, "FacilityId"),
    Required(ErrorMessage:="Facility is required"),
    UIHint("DDLFacilitys"),
    RadListFilter(True)>
    Public Property FacilityId() As Integer
        Get
            ' This column is read through DISPLAY_FIELDNAME, which equals
            ' FieldNames.FacilityId. The INSERT, its parameters and the FilterArguments getter
            ' rely on the same equality, so the two constants must stay the same.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Public ReadOnly Property Facility() As Facility
        Get
            ' The cache starts as a blank new Facility with ID 0. The check below replaces it
            ' whenever FacilityId no longer matches, so the property always reflects the
            ' current FacilityId.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                'Add new object to allow the display of a BLANK
                ' dropdown list item 
                _facility.AddNew()
            End If

            With _facility
                If CInt(.ID) <> FacilityId Then
                    ' -1 is the FacilityId column default and stands for the blank list item.
                    ' It gives a fresh blank object instead of a database read.
                    If FacilityId = -1 Then
                        'User has selected the 'BLANK' item in the dropdownlist
                        ' - so add a new object ready for the next time this
                        ' property is read
                        .AddNew()
                    Else
                        Dim myMethodResult = .OpenRecord(FacilityId)
                        If myMethodResult.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read retries
                            ' the open instead of returning a half-loaded object.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myMethodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property
    <DisplayName("Port"), _
    RadPropertyKey(TABLE_NAME, "PortId"), _
    Required(ErrorMessage:="Port is required"), _
    UIHint("DDLPorts"), _
    RadListFilter(True)> _
    Public Property PortId() As Integer
        Get
            Return mDataRow(FieldNames.PortId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PortId) = Value
        End Set
    End Property

    '*******************************************************************************
    'Purpose:       Lookup of the foreign key object, using the foreign key property 
    '               to specify the record to read.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public ReadOnly Property Port() As Port
        Get
            If _port Is Nothing Then
                _port = New Port(mSysArgs, mDbTransaction)
                'Add new object to allow the display of a BLANK
                ' dropdown list item 
                _port.AddNew()
            End If
            With _port
                If CInt(.ID) <> PortId Then
                    ' -1 is the PortId column default and stands for the blank list item,
                    ' mirroring the Facility property.
                    If PortId = -1 Then
                        'User has selected the 'BLANK' item in the dropdownlist
                        ' - so add a new object ready for the next time this
                        ' property is read
                        .AddNew()
                    Else
                        Dim myMethodResult = .OpenRecord(PortId)
                        If myMethodResult.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so a later read retries the
                            ' open.
                            _port = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myMethodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _port
        End Get
    End Property

    <DisplayName("Days To Arrive"), _
    RadPropertyKey(TABLE_NAME, "DaysToArrive"), _
    Required(ErrorMessage:="Days To Arrive is required")> _
    Public Property DaysToArrive() As Integer
        Get
            Return mDataRow(FieldNames.DaysToArrive)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DaysToArrive) = Value
        End Set
    End Property

    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' For a DateTime, Nothing is DateTime.MinValue, which is stored as the empty date
            ' value. RecordIsDeleted is then true for any other date.
            If Value = Nothing Then Value = Constants.EmptyDateValue

            'Dont Allow Zero Date to be stored in DeletedDate
            ' - Just trap it here by storing the empty date value
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), _
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A row with no stored creation time reads as DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>Used for Optimistic Concurrency Checking - 'Stores computer Row Version - Time Stamp field'</summary>
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        '****
        'NOTE: Use of ConcurTimeStamp field:
        ' - TimeStamp is used to check if the Database record has been changed by another user
        ' - CT field of the data is not used for any other purpose
        ' - if we get a ConcurrencyError - then the record has been changed by someone else
        '   therefore we should set the REOPENREQUIRED flag so when Save button is pressed,
        '   we 'Reopen' the record (this populates this CT field with the new Value from the Database)
        ' - CT field is populated by code in the 'SaveRecord' function using OUTPUT ConcurTime param
        '   which is normally = ConcurTimeStamp
        '****
        Get
            ' A row without a stored timestamp reads as Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            '***
            'NOTE: This is set in SaveRecord function to be the value
            ' returned from the Database after committing this record. It only matters
            ' when we come to update the record - then we can detect this change (see SaveRecord function)
            '***
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#Region "Functions/Subs"
    '*******************************************************************************
    'Purpose:   Initialises data row
    'Parameters:
    'Modification history:
    ' 
    '
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Sub AddNew()
        ' A new record has OldId 0 and is not deleted. A fresh row is created so no values
        ' from a previously loaded record carry over.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The INSERT statement does not include CreatedDateTime, so this local time is never
        ' written by this class.
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>Clones the current Facility Days To Arrive object - 
    ''' 'Sets current record to be an Insert i.e. NOT saved to database yet'</summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Clone()
        ' Field values, including DeletedDate, are kept, and only the identity is reset. The
        ' next save therefore inserts a copy, and the INSERT sends no timestamp, so the copied
        ' ConcurTimeStamp is ignored.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.FacilityDaysToArriveId) = 0
    End Sub

    '*******************************************************************************
    'Purpose:       Overriden function for testing if a record exists in the 
    '               database
    '
    'Parameters:    Filter Arguments to be tested.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '*******************************************************************************
    'Purpose:       Overriden function for testing if a record exists in the 
    '               database
    '
    'Parameters:    Id of the record to be tested.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is answered as not existing without querying. Any other value is looked up by
        ' id.
        If IsDBNull(value) Then
            Return False
        Else
            Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
            With myFilterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(myFilterArgs)
        End If
    End Function

    '*******************************************************************************
    'Purpose:       Create a new data row and initialise its values
    '               and return it to the TEMP data table row in 
    '               the base class
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 18/01/10          Created
    '*******************************************************************************
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'Create a new Default/Blank row
        Dim newDataRow As DataRow = (New FacilityDaysToArrive(mSysArgs, mDbTransaction)).mDataTable.NewRow()

        'Use the base InitDataRow function to initialise
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    '*******************************************************************************
    'Purpose:       Retrieves the Id of the record which matches the contents
    '               of the FindMember field.
    '               Returns 0 if not found.
    ' '
    'Parameters:    The value to match the FindMember field contents
    'Returns:       ID of record or zero if not found
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' FindMember is FacilityId, so the value is matched against the facility id. One
        ' facility can have a row for each port.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    '*******************************************************************************
    'Purpose:       Returns the name of the fields which make up the dataset.
    'Parameters:    None
    'Returns:       Array of field names
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    '*******************************************************************************
    'Purpose:       Opens a record by finding a record which matches the 
    '               Criteria of the FilterArguments.
    '
    ' '
    'Parameters:    Id of record to open
    'Returns:       MethodResult enumeration determines success.
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0 as well, so both a zero and a missing id fail without
        ' querying.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.FailedMissingPrimaryKey, "Unable to open record where Id has not been specified.")
        Else
            Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
            With myFilterArgs
                ' The default DeletedDate entry is cleared so the lookup matches on the id
                ' alone.
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return OpenRecordByFilterArguments(myFilterArgs)
        End If
    End Function

    '*******************************************************************************
    'Purpose:       Opens a record by finding a record which matches the 
    '               Criteria of the FilterArguments.
    '
    ' '
    'Parameters:    Filter arguments to open by
    'Returns:       MethodResult enumeration determines success.
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        REM *** Do Common OpenRecord Code ***
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    '*******************************************************************************
    'Purpose:       Open record by facility and port Id
    'Parameters:    Facility Id
    '               Port Id
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Function OpenRecordByFacilityIdPortId(ByVal facilityId As Integer, ByVal portId As Integer) As IMethodResult
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        With myFilterArgs
            .ClearFilterParameters()
            .FacilityId = facilityId
            .PortId = portId
        End With

        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function


    '*******************************************************************************
    'Purpose:       Test if record exists for the passed Facility and Port
    'Parameters:    Facility Id
    '               Port Id
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Function RecordExistsForFacilityIdPortId(ByVal facilityId As Integer, ByVal portId As Integer) As Boolean
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        With myFilterArgs
            .ClearFilterParameters()
            .FacilityId = facilityId
            .PortId = portId
        End With

        'true if record exists
        Return RecordExists(myFilterArgs)
    End Function

    '*******************************************************************************
    'Purpose:       Saves the record using a DB command with parameters to the 
    '               database as a new record or as changes to an existing record.
    '
    '               If the record is new, it adds a new record and populates the ID.
    '               If the record is an update to an existing record, the record
    '               is updated in the database.
    '
    '               In either case the GenericUI is then requested to Reopen the
    '               record.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 30/01/10          Do not display 'Record Saved' message unless changes have
    '                   actually been made.
    ' 06/02/10          Record must be validated before save action is attempted.
    ' 30/12/10          ClientType aware
    '*******************************************************************************
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    '*******************************************************************************
    'Purpose:       Saves the record using a DB command with parameters to the 
    '               database as a new record or as changes to an existing record.
    '
    '               If the record is new, it adds a new record and populates the ID.
    '               If the record is an update to an existing record, the record
    '               is updated in the database.
    '
    'Parameters:    Whether to Broadcast a record added or updated event.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 27/01/10          Added the facility to turn Broadcast on/off.
    ' 06/02/10          Record must be validated before save action is attempted.
    ' 30/12/10          ClientType aware
    '*******************************************************************************
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult = New MethodResult
        Dim eUserAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eUserAction = IObjectEvents.zalbeRexAction.Add
        Else
            eUserAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Client and WebClient hand the whole save to the data provider. Validation,
        ' concurrency handling and audit below run only on the direct database path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                myMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(eUserAction, ID)
                    myMethodResult.Result = MethodResultStatus.Success
                Else
                    myMethodResult.Result = MethodResultStatus.FailedCommidDbError
                End If
                Return myMethodResult
            Case Else
                ' *** Reset the Flag which triggers a reopen of the record after save
                ReOpenRequired = False

                Dim myResults As List(Of IValidateRecordResult)

                myResults = ValidateRecord()

                ValidateRecordUsingDatabase(myResults)

                ' Any validation result, including a duplicate or stale timestamp found by the
                ' database check, stops the save before any command is built.
                If myResults.Count > 0 Then
                    Return New MethodResult(myResults)
                End If
                ' An unchanged record reports success without touching the database.
                If Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Success)
                Else
                    Try

                        Dim cmd As DbCommand
                        cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' A zero row count means the UPDATE's WHERE clause found no row with
                        ' the loaded id and timestamp. ReOpenRequired is set so the record is
                        ' reopened, and its fresh ConcurTimeStamp loaded, before another save
                        ' is tried.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then

                            ReOpenRequired = True
                            Return New MethodResult(MethodResultStatus.FailedConcurrencyResolutionError)

                        End If

                        ' Only an insert needs its id read back. An update keeps the id it
                        ' already had.
                        If mbIsNew Then
                            'Save the new record Id
                            mDataRow(FieldNames.FacilityDaysToArriveId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        'Store returned ConcurTimeStamp - used for future updates of this record
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                        SaveRecordAudit(eUserAction)

                        ' AcceptChanges runs only after the database write, audit and stored
                        ' timestamp have succeeded. Any exception before this point leaves the
                        ' row's pending changes in place.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(eUserAction, ID)

                        ' OldId must follow the saved ID. The next UPDATE's WhereId and
                        ' IsTimeStampCurrent both look the row up by OldId.
                        OldId = ID

                        ' From here on the object is an existing row, so the next save builds
                        ' an UPDATE rather than an INSERT.
                        mbIsNew = False
                        myMethodResult.Result = MethodResultStatus.Success

                    Catch ex As Exception
                        ' An exception anywhere above, including in the audit or broadcast, is
                        ' returned as a failed result rather than thrown.
                        myMethodResult = New MethodResult("Error Saving Facility Days To Arrive", ex)
                    End Try
                End If
                Return myMethodResult
        End Select

    End Function

    ''' <summary>
    ''' Saves a list of values to a child table.
    ''' </summary>
    ''' <param name="datObject">The parent data object</param>
    ''' <param name="parentObjectTypeName">The class name of the parent.</param>
    ''' <param name="parentId">The Id of the parent object.</param>
    ''' <param name="checkedValues">An array of Ids to be added to the database.</param>
    ''' <param name="unCheckedValues">An array of Ids to be deleted from the database.</param>
    ''' <param name="optionalArgument">Any other data that needs to be passed to this function</param>
    ''' <returns>MethodResult detailing success of failure of the save.</returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  7/25/2009    Created
    '''  12/30/2010   ClientType aware
    ''' </history>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' As with SaveRecord, client types delegate to the data provider, and the loops below
        ' run only on the direct database path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                Dim myMethodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) = True Then
                    myMethodResult.Result = MethodResultStatus.Success
                Else
                    myMethodResult.Result = MethodResultStatus.FailedCommidDbError
                End If
                Return myMethodResult
            Case Else
                Dim intParentId As Integer
                Dim intChildId As Integer

                intParentId = CInt(parentId)

                'Time to setup filter args.
                Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
                With myFilterArgs
                    'Loop through the checked boxes to create all the records
                    For i As Integer = 0 To checkedValues.Length - 1
                        intChildId = CInt(checkedValues(i))

                        ' The filter is cleared for every item so the previous item's ids do
                        ' not carry over.
                        .ClearFilterParameters()

                        ' Only "Facility" and "Port" are mapped. The parent id fills the
                        ' matching key and each list value fills the other.
                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = intParentId
                                .PortId = intChildId
                            Case "Port"
                                .PortId = intParentId
                                .FacilityId = intChildId
                        End Select

                        'For each checked item, add the record only if it already does
                        ' not exist in the database.  
                        If Not RecordExists(myFilterArgs) Then
                            ' Each missing pair is inserted through this same instance,
                            ' replacing whatever row it held before.
                            Me.AddNew()

                            Me.FacilityId = .FacilityId
                            Me.PortId = .PortId

                            ' Events are not broadcast for these inserts, and the full
                            ' validation in SaveRecord still applies. The first failure ends
                            ' the method with that result, and earlier items have already been
                            ' processed.
                            Dim myMethodResult = Me.SaveRecord(False)

                            'Raise the flag
                            If myMethodResult.Result <> MethodResultStatus.Success Then
                                Return myMethodResult
                            End If

                        End If
                    Next

                    'Loop through the UncheckedValues checkboxes to
                    ' delete each record being removed from the database
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        intChildId = CInt(unCheckedValues(i))

                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "Facility"
                                .FacilityId = intParentId
                                .PortId = intChildId
                            Case "Port"
                                .PortId = intParentId
                                .FacilityId = intChildId
                        End Select

                        'If record Exists, delete it
                        If RecordExists(myFilterArgs) Then
                            'Set the enforce delete flag so 
                            ' that we dont timeout
                            EnforceDelete = True

                            ' These deletes never broadcast and always ignore warnings.
                            Dim myMethodResult As IMethodResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)

                            If myMethodResult.Result <> MethodResultStatus.Success Then
                                Return myMethodResult
                            End If

                        End If

                    Next

                End With

                'If execution makes it here, then 
                ' the operation was successful.
                Return New MethodResult(MethodResultStatus.Success)

        End Select
    End Function

    '*******************************************************************************
    'Purpose:       Indicates whether any field has been changed since the 
    '               record was last loaded from or saved to the database.
    '
    'Parameters:    none
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    '*******************************************************************************
    'Purpose:       Creates the DB Command used to save a record
    'Parameters:    The database object
    '               Value indicating if record is an insert
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 12/01/10          RADSYS_DBEdit - schema part one
    ' 06/02/10          Remove fields which contain Which contain DEFAULT NULL value in Table
    '*******************************************************************************
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDB As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The command type follows mbIsNew, while the parameters follow bIsInsert. SaveRecord
        ' passes mbIsNew for both, so they agree.
        If mbIsNew = True Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDB)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDB)
        End If

        SaveRecordDbCommandCreateAddParameters(myDB, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    '*******************************************************************************
    'Purpose:       Creates the Insert command for the database
    'Parameters:    The database object
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 12/01/10          RADSYS_DBEdit - schema part one
    ' 06/02/10          Remove fields which contain Which contain DEFAULT NULL value in Table
    '*******************************************************************************
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New Text.StringBuilder

        ' Column names and @parameter names are matched by name, not position. A new insert
        ' column needs its column here, its @parameter below, and an AddInParameter in
        ' SaveRecordDbCommandCreateAddParameters.
        sSql.Append("INSERT INTO " & TABLE_NAME & "(")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", " & FieldNames.PortId)
        sSql.Append(", " & FieldNames.DaysToArrive)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & DISPLAY_FIELDNAME)
        sSql.Append(", @" & FieldNames.PortId)
        sSql.Append(", @" & FieldNames.DaysToArrive)
        sSql.Append(", @" & FieldNames.DeletedDate)
        ' The same batch reads back the new identity and the ConcurTimeStamp the database gave
        ' the row. Both come back through the ReturnId and ConcurTimeStamp output parameters
        ' that SaveRecordDbCommandCreateAddParameters adds.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" & _
                    " FROM " & TABLE_NAME & " WHERE FacilityDaysToArriveId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    '*******************************************************************************
    'Purpose:       Creates the update command for the database
    'Parameters:    The database object
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 12/01/10          RADSYS_DBEdit - schema part one
    ' 17/02/10          Allow Blank/NULL (un-check) relationship OnLoad
    '*******************************************************************************
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        '---
        'NOTE: Amended SQL command so if a record is updated
        ' by someone else - so the TIMESTAMPs are different - then the Command will return 0
        ' meaning no rows have been updated ie we have a 'ConcurrencyError'.
        ' If we successfully UPDATE of the record - then returnId = OldID and currenct TIMESTAMP stored in CONCURTIME
        ' Use of TimeStamp is covered in SaveRecord function
        '---


        Dim sSql As New Text.StringBuilder
        Dim myResult As DbCommand

        'NOTE: Setting ReturnID the OldId here is important as if we have altered
        'the Primary Key - we are saving the field referred to in the WHERE clause so is stored in OLDID

        sSql.Append("UPDATE " & TABLE_NAME & " SET ")
        ' The SET list comes from the base class. The parameters it refers to are the ones
        ' added in SaveRecordDbCommandCreateAddParameters.
        sSql.Append(SaveRecordUpdateSQLGet)
        ' The row is only updated while its ConcurTimeStamp still equals the value this object
        ' loaded. If another user has saved it since, no row matches, the UPDATE affects 0
        ' rows, and SaveRecord reports a concurrency failure instead of overwriting their
        ' change.
        sSql.Append(" WHERE " & FieldNames.FacilityDaysToArriveId & " = @" & "WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After a matching UPDATE, this returns the unchanged id and the row's new timestamp.
        ' SaveRecord stores that timestamp so the next update compares against it.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.FacilityDaysToArriveId & "=@WhereId")

        myResult = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is bound to OldId, the id the row was loaded or last saved under, not the
        ' current ID. The WHERE clause therefore targets the row as it is stored in the
        ' database.
        myDb.AddInParameter(myResult, "WhereId", DbType.Int32, OldId)

        Return myResult
    End Function

    '*******************************************************************************
    'Purpose:       Creates the add parameters for the database
    'Parameters:    The database object
    '               The commandtext
    '               Value indicating if record is an insert
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDB As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDBCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDB.AddInParameter(myDBCommand, DISPLAY_FIELDNAME, DbType.Int32, FacilityId)
        myDB.AddInParameter(myDBCommand, FieldNames.PortId, DbType.Int32, PortId)
        myDB.AddInParameter(myDBCommand, FieldNames.DaysToArrive, DbType.Int32, DaysToArrive)
        myDB.AddInParameter(myDBCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        '*** Add Concurrency Support ***
        Dim myConcurParam As SqlParameter = CType(myDBCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)

        '*** 'ConcurrencyTimeStamp' value returned from the command and needs to be captured
        If bIsInsert Then
            ' On insert there is no stored timestamp yet, so the parameter only carries the
            ' new value back.
            myConcurParam.Direction = ParameterDirection.Output
        Else
            ' On update the parameter both feeds the WHERE clause with the loaded stamp and
            ' receives the row's new stamp from the trailing SELECT.
            myConcurParam.Direction = ParameterDirection.InputOutput
            myConcurParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is always an output parameter. The insert batch fills it with the new
        ' identity, and the update batch fills it with WhereId.
        myDB.AddOutParameter(myDBCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    '*******************************************************************************
    'Purpose:       Validates the data before a command is executed. This prevents
    '               any errors that may occur in the backend database system.
    'Parameters:    None
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 06/02/10          Moved validation to function for generic control.
    ' 30/12/10          Missing zero date fields checked
    ' 17/02/10          Allow Blank/NULL (un-check) relationship OnLoad
    '*******************************************************************************
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim myResult As New List(Of IValidateRecordResult)

        'check mandatory fields
        If FacilityId = 0 OrElse FacilityId = -1 Then
            myResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Facility must be specified."))
        End If
        If PortId = 0 OrElse PortId = -1 Then
            myResult.Add(New ValidateRecordResult(FieldNames.PortId, "Port must be specified."))
        End If
        ' Only 0 is rejected for DaysToArrive. Any other value passes this check.
        If DaysToArrive = 0 Then
            myResult.Add(New ValidateRecordResult(FieldNames.DaysToArrive, "Days To Arrive must be specified."))
        End If

        Return myResult
    End Function


    ''' <summary>Validate Record (using database) - 'Returns results of validation check'</summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	3/3/2010	Created
    '''     301211      Fixed SQL query for database validation
    '''     141211      Added database validation
    ''' </history>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'The uniqueness check is only skipped when it is flagged to be skipped and the record is new

        If Not (SkipDbUniquesness And IsNew) Then
            Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
            ' ClearFilterParameters is not called here, so the duplicate count keeps the
            ' default DeletedDate entry along with facility and port.
            With myFilterArgs
                .FacilityId = FacilityId
                .PortId = PortId
                '*** Skip the record for the ID being checked - cant check against itself - otherwise record will always exist!!! ***
                .Id("<>") = ID
            End With

            Dim myCountCheck As Integer
            Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, myFilterArgs, "SELECT COUNT(" & FieldNames.FacilityDaysToArriveId & ") AS Tally FROM " & TABLE_NAME & " ")
                myCountCheck = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If myCountCheck > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.FacilityDaysToArriveId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' This runs even when a duplicate was already found, so both errors can be reported
        ' together.
        If Not IsTimeStampCurrent() Then
            '--- TimeStamp is NOT CURRENT so RECORD HAS CHANGED!
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    '*******************************************************************************
    'Purpose:       Tests if the in-memory Timestamp = the database Timestamp
    '
    'Parameters:    Nil
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 31/12/10          Created    
    '*******************************************************************************
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return never fires
        ' and the database comparison always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            ' The comparison uses OldId and the in-memory stamp. The record passes only if the
            ' stored row still carries the stamp this object loaded.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        'Return true if the memory object timestamp = db record timestamp
        Return IsTimeStampCurrent(myFilterArgs)
    End Function

    '*******************************************************************************
    'Purpose:       Deletes a record in the database table
    'Parameters:    The Value of the ID
    '               If the delete will broadcast
    '               If the delete will ignore warnings
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares value and type, so only a boxed Integer 0 is rejected as a missing
        ' id.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.FailedMissingPrimaryKey, "Unable to delete " & ClassNameAsWords & " & record where FacilityDaysToArriveId has not been specified.")
        Else
            Dim myMethodResult As IMethodResult

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                    myMethodResult = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) = True Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        myMethodResult.Result = MethodResultStatus.Success
                    Else
                        myMethodResult.Result = MethodResultStatus.FailedCommidDbError
                    End If
                    Return myMethodResult
                Case Else
                    Try
                        ' This reloads this instance with the row being deleted, replacing
                        ' whatever data it held before.
                        myMethodResult = OpenRecord(value)

                        If myMethodResult.Result <> MethodResultStatus.Success Then
                            Return myMethodResult
                        End If

                        'NOTE: Checks whether it is ok to delete the record
                        ' if it WAS ALREADY MARKED AS DELETED - and if it was an 'update to a child record'
                        If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(MethodResultStatus.Success)
                        End If

                        ' Warnings are always ignored here, whatever ignoreWarnings the caller
                        ' passed. Only an error message stops the delete.
                        myMethodResult = DeleteRecordOK(value, True)
                        If myMethodResult.Result <> MethodResultStatus.Success Then
                            Return myMethodResult
                        End If

                        'Delete all child records
                        myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If myMethodResult.Result <> MethodResultStatus.Success Then
                            Return myMethodResult
                        End If

                        '*****
                        'Dont actually DELETE this record from the database
                        ' but mark it as deleted - so in the future we can see
                        'some history of what was present and potentially 'reactivate it'
                        '*****

                        'Delete this record
                        '*****
                        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
                        With myFilterArgs
                            .ClearFilterParameters()
                            .Id("=") = value
                        End With
                        Using cmd = CreateDeleteDbCommand(myFilterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

                        End Using

                        'Mark as Deleted (soft delete)
                        RecordIsDeleted = True

                        DeleteRecordAudit()

                        ' The broadcast carries the id that was passed in, which OpenRecord
                        ' has just loaded.
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(MethodResultStatus.Success)

                    Catch ex As Exception
                        ' Only a SqlException with exactly this Number gets the foreign-key
                        ' wording. Every other exception falls through to the generic message.
                        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'Facility Days To Arrive' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function


    '*******************************************************************************
    'Purpose:       Indicates if it is OK to Delete a record from the table - 
    '               checks if anything else refers to record via foreign keys and
    '               can not do the delete
    '               This MAY be in BOTH the BO and the Data Layer
    '               Checks can return a warning in certain situations
    '               if ignoreWarnings is set to false.
    '
    ' '
    'Parameters:    ID to be tested
    '               A Boolean which indicates if warnings will
    '               be ignored.
    'Returns:       MethodResult enumeration determines success.  Outputs if it was successful
    '               and a warning/error message if the operation did not work.
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' On the server path, success is set only when neither an error nor a warning message
        ' is present, or when warnings are ignored.
        Dim myMethodResults As New MethodResult(MethodResultStatus.FailedMissingPrimaryKey)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResults.ErrorMessage, myMethodResults.WarningMessage, ignoreWarnings) = True Then
                    myMethodResults.Result = MethodResultStatus.Success
                Else
                    myMethodResults.Result = MethodResultStatus.FailedMissingPrimaryKey
                End If

                Return myMethodResults
            Case Else
                Dim sClassNameAsWords As String = ClassNameAsWords

                'Perform checks for cases where the Delete Transaction could be stopped!
                '****************************************************************

                'Populated by previous test for cross referenced data...
                If Len(myMethodResults.ErrorMessage) > 0 Then Return myMethodResults

                'Check if WarningMessage should be treated as an error
                'Return if there is a warning message
                If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Success)
                ' When warnings are not ignored, a warning is returned still carrying the
                ' initial failed status.
                If Len(myMethodResults.WarningMessage) > 0 Then Return myMethodResults 'Return warning

                '*** if we reach here then 'DeleteRecordOK' is successful
                myMethodResults.Result = MethodResultStatus.Success

                Return myMethodResults
        End Select
    End Function


#Region "Delete Records by Criteria"
    ''' <summary>Generic Function to Delete Array of Records by IDs - optimally using a STORED PROC with User Defined Type (UDT)
    ''' to call the specified BO class (based on ID) e.g. Facility to DELETE multiple auto-gen/soft deleted records ...
    ''' ... passing input parameters UDT, ClassName = STRING (containing Id,Id,Id) and WhereClause STRING (containing @ClassName),
    ''' BroadCastEvents, IgnoreWarnings and AllowEnforcedDelete parameters which drive the Function logic - together with the
    ''' SAVED QUERY named after the respective Class
    ''' </summary>
    ''' <param name="ids">The Array of Ids to be deleted</param>
    ''' <param name="broadCastEvents">The flag passed indicating whether to broadcast Deletion</param>
    ''' <param name="ignoreWarnings">The flag passed indicating whether to ignore Warnings</param>
    ''' <param name="allowEnforcedDelete">The flag passed indicating whether to allow EnforceDelete
    ''' (which actually hard deletes (from the database) the record)</param>
    ''' <returns>Method Result object indicating success or failure</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from the system arguments only, without this object's
        ' transaction.
        Return DeleteRecordsByIds(New FacilityDaysToArrive(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '*******************************************************************************
    'Purpose:       Delete all records in the table
    'Parameters:    None
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 20/12/09          Function added to delete all records
    ' 31/12/10          Class name capitalised in two places
    ' 30/12/10          ClientType aware
    '*******************************************************************************
    Public Overrides Function DeleteAllRecords() As IMethodResult
        '*** Setup filter arguments enabling deletion to occur
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        '*** Attempt to delete records meeting criteria
        Return DeleteRecordsByFilterArguments(myFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes all child records for the calling reference layer.
    ''' </summary>
    ''' <param name="value">The primary ID of the calling layer.</param>
    ''' <param name="broadCastEvents">Indicates whether deletions by child records should raise change events.</param>
    ''' <param name="ignoreWarnings">Indicates whether deletions should be include that give warning messages.</param>
    ''' <returns>A crossthread method result which indicates if the operation suceeded.</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' There are no child tables, so this always succeeds.
        Try

            '=== We dont delete Child records in this object ===
            'there are no children of this Object

            'Return success
            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Facility Days To Arrive", ex)
        End Try
    End Function

    ''' <summary>
    ''' A fresh filter keeps its default DeletedDate entry unless EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FacilityDaysToArrive.FilterArguments
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments
        ' With EnforceDelete set, the default DeletedDate entry is dropped, so the foreign-key
        ' filter added by the caller is the only condition.
        If EnforceDelete Then
            'Try and delete ALL records
            myFilterArgs.ClearFilterParameters()
        End If
        Return myFilterArgs
    End Function

    ''' <summary>
    ''' Deletes records based on the foreign key
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <param name="bBroadCastEvents">Indicates whether to post change events</param>
    ''' <param name="bIgnoreWarnings">Indicates whether to ignore warnings when performing the delete</param>
    ''' <returns>MethodResult indicating success</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    '''     5/03/2010   Updated to use function GetDeleteFilterArguments so if we EnforceDelete
    ''' </history>
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, _
                                              ByVal bBroadCastEvents As Boolean, _
                                              ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myFilterArgs As FacilityDaysToArrive.FilterArguments = GetDeleteFilterArguments()
        myFilterArgs.FacilityId("=") = value

        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes records based on the foreign key
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <param name="bBroadCastEvents">Indicates whether to post change events</param>
    ''' <param name="bIgnoreWarnings">Indicates whether to ignore warnings when performing the delete</param>
    ''' <returns>MethodResult indicating success</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    '''     5/03/2010   Updated to use function GetDeleteFilterArguments so if we EnforceDelete
    ''' </history>
    Public Function DeleteRecordsByPortId(ByVal value As Integer, _
                                           ByVal bBroadCastEvents As Boolean, _
                                           ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myFilterArgs As FacilityDaysToArrive.FilterArguments = GetDeleteFilterArguments()
        myFilterArgs.PortId("=") = value

        Return DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region


    '*******************************************************************************
    'Purpose:       Reactivates Record in Database.
    'Parameters:    ID of the record to reactivate
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 07/12/10          Created
    '*******************************************************************************
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Nothing to do if the object doesnt implement DeletedDate
        If FieldNames.DeletedDate.Length = 0 Then Return

        ' A separate instance is used so this object's own row is left untouched.
        Dim myObject As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult

        '-------------------------------------------
        ' Reopen it, make not deleted and save it
        '-------------------------------------------
        myMethodResult = myObject.OpenRecord(value)
        If myMethodResult.Result <> MethodResultStatus.Success Then Throw New ApplicationException(myMethodResult.ErrorMessage)

        'Store DeletedDate which may have been reset by the ReActivate Process
        ' - we do not reset the DeletedDate back - it stays the same with all children records
        Dim dDeletedDate As DateTime = myObject.DeletedDate.AddMinutes(-1)

        'Reset the DeletedDate
        myObject.DeletedDate = Constants.EmptyDateValue
        ' The save goes through the full validation, including the duplicate and timestamp
        ' checks. Any failure is raised as an ApplicationException rather than returned.
        myMethodResult = myObject.SaveRecord()
        If myMethodResult.Result <> MethodResultStatus.Success Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        '***
        'ReActivate any child records that were marked as Soft Deleted
        ' - use the OLD deleted date so we just reactivate children deleted at
        '   the same time as the transaction itself
        '***
        ReActivateChildRecords(value, dDeletedDate)

    End Sub

    ''' <summary>
    ''' ReActivate all Child records
    ''' </summary>
    ''' <param name="value">The parents Id</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 14/01/2010   Created
    ''' </history>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        ' This type has no child records, so the cut-off date passed by ReActivateRecord is
        ' not used.
        Exit Sub

    End Sub

#End Region

#Region "Dataset Function"

    '*******************************************************************************
    'Purpose:       Creates a LINQ query returning a list of FacilityDaysToArrive
    '
    'Parameters:    none
    '
    'Purpose:       LINQ Support
    'Parameters:    None
    'Returns:       A LINQ queryable list of FacilityDaysToArrive
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 
    '*******************************************************************************
    Public Function FacilityDaysToArrives() As IQueryable(Of FacilityDaysToArrive)
        Return FacilityDaysToArrives(New FacilityDaysToArrive.FilterArguments)
    End Function

    ''' <summary>
    ''' All matching rows are loaded into memory first. LINQ applied to the result runs over
    ''' that list, not as SQL.
    ''' </summary>
    Private Function FacilityDaysToArrives(ByVal filterArgs As IFilterArguments) As IQueryable(Of FacilityDaysToArrive)
        Dim lst As New List(Of FacilityDaysToArrive)
        Dim dat As DataTable
        Dim myObject As FacilityDaysToArrive
        Dim mySelect As String
        Dim orderBySql As String

        mySelect = "SELECT  FacilityDaysToArriveId, FacilityId, PortId, DaysToArrive, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
" FROM [dbo].[FacilityDaysToArrive]"
        orderBySql = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, orderBySql)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dat.Rows
            myObject = New FacilityDaysToArrive(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(row)
            lst.Add(myObject)
        Next

        Return lst.ToArray.AsQueryable

    End Function

#End Region


#Region "List Function (for populating lists)"

    ''' <summary>
    ''' The list shows the numeric FacilityId under the column name Facility, not a facility
    ''' description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FacilityDaysToArriveId, FacilityId As [Facility] FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FacilityId"


    '*******************************************************************************
    'Purpose:       Returns a data table containing a list in data base order
    'Parameters:    None
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FacilityDaysToArrive.FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sSelectList As String
        Dim sOrderBy As String
        Dim sWhere As String

        '****
        'NOTE: Client types pass the request on to the data provider
        '****
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                '****
                'NOTE: Does not create a where clause from array.
                '      Uses select and sort by specified in the filterArgs.
                '      Query name is specified in the filterArgs rather than
                '      using the default code with the current object.
                '****
                Select Case filterArgs.OptionalStringArgument
                    ' In VB, Nothing compares equal to "", so a missing OptionalStringArgument
                    ' takes this branch too. Any other value throws.
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sSelectList = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sSelectList)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function


    ''' <summary>
    ''' Returns a data table containing a list in display order.
    ''' Used when populating a drop down list.
    ''' </summary>
    ''' <returns>A datatable containing the list information.</returns>
    ''' <remarks></remarks>
    ''' <history>
    '''    14/02/09 Created
    ''' </history>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FacilityDaysToArrive.FilterArguments)
    End Function
    '****
    'NOTE: Does not create a where clause from array.
    '      Uses select and sort by specified in the filterArgs.
    '      Query name is specified in the filterArgs rather than
    '      using the default code with the current object.
    '****
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sSelectList As String
        Dim sOrderBy As String
        Dim sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectList = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps rows whose facility is missing, with a null
                ' Facility text. FetchList uses INNER JOINs and omits such rows.
                sSelect = "SELECT " & _
                            " [dbo].[FacilityDaysToArrive].FacilityDaysToArriveId As [ID]," &
                            " [dbo].[Facility].FacilityDescription AS [Facility] FROM [dbo].[FacilityDaysToArrive] " & _
                            " LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[FacilityDaysToArrive].FacilityId = [dbo].[Facility].FacilityId"

                sOrderBy = " ORDER BY dbo.Facility.FacilityDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sSelectList)
    End Function

    '*******************************************************************************
    'Purpose:       Determines if adding a record will be unique based on the
    '               contents of a datatable.
    'Parameters:    Data table of objects
    '               The data row of the object which is to be added.
    '
    'Modification history:
    '
    ' Date      By      Reason
    '*******************************************************************************
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arrFields() As String
        'Check Field Names
        ReDim arrFields(1)
        arrFields(0) = DISPLAY_FIELDNAME
        arrFields(1) = FieldNames.PortId
        '****
        'NOTE: This was added to make this function work with Concurrency Fields
        ' Mapped Field Names returns either NEW or OLD field names depending on current time period
        '****
        arrFields = GetMappedFieldNames(arrFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrFields)
    End Function

    '*******************************************************************************
    'Purpose: Return a list of objects with the most commonly used data fields.
    '
    'Parameters:    Filter Arguments 
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    '*******************************************************************************
    'Purpose:       Same as FetchList() above but allows Dynamic Sort
    'Parameters:    Filter Arguments
    '               Order By SQL String
    'Modification history:
    '
    ' Date      By      Reason
    ' 07/12/10          Added check for missing filter arguments
    '*******************************************************************************
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        '---
        'NOTE: if we havent been passed a FilterArgs object
        ' then create a new blank one and continue 
        '---
        If filterArgs Is Nothing Then filterArgs = New FacilityDaysToArrive.FilterArguments

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so a row is listed only if its Facility and its Port
                ' both exist.
                sSelect = "SELECT" & _
                                " [dbo].[FacilityDaysToArrive].FacilityDaysToArriveId AS [ID]," & _
                                " [dbo].[Facility].FacilityId," & _
                                " [dbo].[Facility].FacilityDescription AS [Facility]," & _
                                " [dbo].[Port].PortId," & _
                                " [dbo].[Port].PortDescription AS [Port]," & _
                                " [dbo].[FacilityDaysToArrive].DaysToArrive AS [Days To Arrive]," & _
                                " [dbo].[FacilityDaysToArrive].DeletedDate AS [Deleted Date]," & _
                                " [dbo].[FacilityDaysToArrive].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FacilityDaysToArrive] " & _
                                " INNER JOIN dbo.[Facility] ON [dbo].[FacilityDaysToArrive].[FacilityId] = dbo.[Facility].[FacilityId]" & _
                                " INNER JOIN dbo.[Port] ON [dbo].[FacilityDaysToArrive].[PortId] = dbo.[Port].[PortId]"
                sOrderBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql and this query's own sOrderBy are both passed on.
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sOrderBy)
    End Function

    ''' <summary>
    ''' Returns a DataSet containing multiple tables. What is actually returned
    ''' will depend on the value of fetchName.
    ''' </summary>
    ''' <param name="fetchName">The list/collection of data items which should be returned</param>
    ''' <param name="filterArgs">Filtering arguments to apply. (Optional)</param>
    ''' <returns>The dataset containing the selected collection of items</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    '''     30/12/2010  ClientType aware
    ''' </history>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are supported on the direct database path, so this always
                ' throws there.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Used for generic operations with no return data like batch printing.
    ''' </summary>
    ''' <param name="methodName">The name of the operation to be performed</param>
    ''' <param name="szData">Optional data to pass to the operation.</param>
    ''' <param name="errmsg">On error, a message describing what occured.</param>
    ''' <returns>True if the operation was successful..</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    '''     30/12/2010  ClientType aware
    ''' </history>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are supported on the direct database path, so this always
                ' returns False with a message.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Used for generic operations with no return data like batch printing.
    ''' </summary>
    ''' <param name="fetchName">The name of the operation to be performed</param>
    ''' <param name="dsData">Dataset to be commited</param>
    ''' <param name="errMsg">Any error message that occurs in the operation</param>
    ''' <returns>True if the operation was successful..</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    '''     30/12/2010  ClientType aware
    ''' </history>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' No fetch names are supported on the direct database path, so this always
                ' returns False with a message.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    '*******************************************************************************
    'Purpose:       Returns a list of FacilityDaysToArrive
    '
    'Parameters:    Nil
    '
    'Returns:       A list of FacilityDaysToArrive
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Public Function ListAsFacilityDaysToArrives() As List(Of FacilityDaysToArrive)
        ' No filter object is passed here. FacilityDaysToArrives(), by contrast, passes a new
        ' FilterArguments that carries the default DeletedDate entry.
        Return ListAsFacilityDaysToArrives(Nothing)
    End Function

    '*******************************************************************************
    'Purpose:       Returns a list of FacilityDaysToArrive
    '
    'Parameters:    Filter Arguments
    '
    'Returns:       A list of FacilityDaysToArrive
    'Modification history:
    ' 
    ' Date      By      Reason
    '*******************************************************************************
    Private Function ListAsFacilityDaysToArrives(ByVal filterArgs As IFilterArguments) As List(Of FacilityDaysToArrive)
        Dim lst As New List(Of FacilityDaysToArrive)
        Dim dat As DataTable
        Dim myObj As FacilityDaysToArrive
        Dim sSelect As String
        Dim sOrderBy As String

        sSelect = "SELECT " & _
                        " " & FieldNames.FacilityDaysToArriveId & "," & _
                        " " & FieldNames.FacilityId & "," & _
                        " " & FieldNames.PortId & "," & _
                        " " & FieldNames.DaysToArrive & "," & _
                        " " & FieldNames.DeletedDate & "," & _
                        " " & FieldNames.CreatedDateTime & "," & _
                        " " & FieldNames.ConcurTimeStamp & _
                    " FROM " & TABLE_NAME
        sOrderBy = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dat.Rows
            myObj = New FacilityDaysToArrive(mSysArgs, mDbTransaction)
            myObj.OpenRecordByDataRow(dr)
            lst.Add(myObj)
        Next

        Return lst
    End Function

#Region "Iqueuarable/List Function by Facility Id"
    ''' <summary>
    ''' Returns an Iqueryable list of object matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>An Iqueryable list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FacilityDaysToArrivesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        ' The filter applies DeletedDate with ">=" to the supplied date, together with the
        ' facility id.
        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.FacilityId("=") = value

        Return FacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns an data table of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.FacilityId("=") = value


        Return ListAsDataTable(myFilterArgs)
    End Function
    ''' <summary>
    ''' Returns a list of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsFacilityDaysToArrivesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.FacilityId("=") = value

        Return ListAsFacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns a data table containing a list in display order.
    ''' Used used when populating a dropdown list
    ''' </summary>
    ''' <returns>A datatable containing the list information.</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        '----
        'NOTE: Facility Days DropDown FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.FacilityId("=") = value


        Return FetchListForComboControl(myFilterArgs)
    End Function
#End Region

#Region "Iqueuarable/List Function by Port Id"
    ''' <summary>
    ''' Returns an Iqueryable list of object matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>An Iqueryable list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FacilityDaysToArrivesByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        ' The filter applies DeletedDate with ">=" to the supplied date, together with the
        ' port id.
        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.PortId("=") = value

        Return FacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns an data table of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsDataTableByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.PortId("=") = value


        Return ListAsDataTable(myFilterArgs)
    End Function
    ''' <summary>
    ''' Returns a list of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the foreign key field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsFacilityDaysToArrivesByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.PortId("=") = value

        Return ListAsFacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns a data table containing a list in display order.
    ''' Used used when populating a dropdown list
    ''' </summary>
    ''' <returns>A datatable containing the list information.</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FetchListForComboControlByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        '----
        'NOTE: Facility Days DropDown FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.PortId("=") = value


        Return FetchListForComboControl(myFilterArgs)
    End Function
#End Region

#Region "Iqueuarable/List Function by Deleted Date"
    ''' <summary>
    ''' Returns an Iqueryable list of object matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the deleted date field</param>
    ''' <returns>An Iqueryable list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FacilityDaysToArrivesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        ' Only the DeletedDate ">=" condition is applied here, with no facility or port
        ' filter.
        myFilterArgs.DeletedDate(">=") = value

        Return FacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns an data table of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the deleted date field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = value


        Return ListAsDataTable(myFilterArgs)
    End Function
    ''' <summary>
    ''' Returns a list of objects matching the value passed.
    ''' </summary>
    ''' <param name="value">The value to match the deleted date field</param>
    ''' <returns>A list of objects</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function ListAsFacilityDaysToArrivesByDeletedDate(ByVal value As DateTime) As List(Of FacilityDaysToArrive)

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = value

        Return ListAsFacilityDaysToArrives(myFilterArgs)

    End Function
    ''' <summary>
    ''' Returns a data table containing a list in display order.
    ''' Used used when populating a dropdown list
    ''' </summary>
    ''' <returns>A datatable containing the list information.</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        '----
        'NOTE: Facility Days DropDown FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = value


        Return FetchListForComboControl(myFilterArgs)
    End Function
#End Region

#End Region

#Region "Record Count"


    ''' <summary>
    ''' Returns the record count based on the the value of the foreign key field
    ''' </summary>
    ''' <param name="value">The foreign key value to match</param>
    ''' <returns>An integer containing the number of matches</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        ' The count uses the same DeletedDate ">=" and facility condition as the matching list
        ' functions.
        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.FacilityId("=") = value


        Return RecordCount(myFilterArgs)
    End Function

    ''' <summary>
    ''' Returns the record count based on the the value of the foreign key field
    ''' </summary>
    ''' <param name="value">The foreign key value to match</param>
    ''' <returns>An integer containing the number of matches</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function RecordCountByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        ' The count uses the same DeletedDate ">=" and port condition as the matching list
        ' functions.
        myFilterArgs.DeletedDate(">=") = deletedDate
        myFilterArgs.PortId("=") = value


        Return RecordCount(myFilterArgs)
    End Function

    ''' <summary>
    ''' Returns the record count based on the the value of the deleted date field
    ''' </summary>
    ''' <param name="value">The deleted date value to match</param>
    ''' <returns>An integer containing the number of matches</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	4/01/2010	Created
    ''' </history>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        '----
        'NOTE: Facility Days FILTER - also required DELETED DATE
        '----
        Dim myFilterArgs As New FacilityDaysToArrive.FilterArguments

        myFilterArgs.DeletedDate(">=") = value


        Return RecordCount(myFilterArgs)
    End Function

#End Region

#Region "New instance Functions"
    Public Sub New()
        MyBase.New()
    End Sub

    '*******************************************************************************
    'Purpose:    Creates a default instance of the class with only the system
    '            arguments specified.
    'Parameters:
    'Remarks:   Use AddNew or OpenRecord to populate the classes properties
    '           
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 03/02/10          Revised
    '*******************************************************************************
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    '*******************************************************************************
    'Purpose:   Creates a default instance of the class with only the 
    '           Database Transaction specified.
    '           The base class will look up the associated system arguments
    '           using the transaction.
    'Parameters:
    'Remarks:   Use AddNew or OpenRecord to populate the classes properties
    '           
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 03/02/10          Revised
    '*******************************************************************************
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    '*******************************************************************************
    'Purpose:   Creates a default instance of the class with the specified
    '           System and Database transaction arguments.
    'Parameters:
    'Remarks:   Use AddNew or OpenRecord to populate the classes properties
    '           
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 03/02/10          Revised
    '*******************************************************************************
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    '*******************************************************************************
    'Purpose:       Populates the instance when initialising properties of the class
    '               based on the passes parameters.
    'Parameters:    System Arguments
    '               Database Transaction (if any)
    '
    'Modification history:
    '
    ' Date      By      Reason
    ' 12/01/10          RADSYS_DBEdit - schema part one 
    ' 06/02/10          Add Class name as words for use by Error Messages
    ' 20/09/10          Flag that Deleted Date is to be used by the object.
    '*******************************************************************************
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' The deleted-date behaviour is switched on for every constructor, since they all
        ' reach this method.
        ClassNameAsWords = ClassNameToText

        'Flag that Deleted Date is to be used
        UsesDeletedDate = True
    End Sub
#End Region

#Region "OpenRecord Related Functions & Constructors"
    ''' <summary>
    ''' This column list matches FieldNames.OpenRecordSelect and the order of
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FacilityDaysToArriveId, FacilityId, PortId, DaysToArrive, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
     " FROM [dbo].[FacilityDaysToArrive]"
    End Function

    ''' <summary>
    ''' Gets/Sets a dictionary containing the fields and values in the data row.
    ''' Primarily used for data transmission purposes.
    ''' </summary>
    ''' <value>A dictionary of field names. Value</value>
    ''' <remarks></remarks>
    ''' <history>
    ''' 	2/13/2010	Created
    ''' </history>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Incoming values are applied onto a fresh row if none exists yet.
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId, IsNew and RecordIsDeleted are rebuilt from the received values. That way
            ' a later save targets the right row and picks INSERT or UPDATE correctly.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.FacilityDaysToArriveId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region


#Region "Data Table Related Functions"

    '*******************************************************************************
    'Purpose:       Initialises the data table for the object
    'Parameters:    None
    '
    'Modification history:
    ' 
    ' Date      By      Reason
    ' 12/01/10          RADSYS_DBEdit - schema part one
    ' 03/02/10          Remove TimeStamp Field Names - no longer 'IF ELSE' table check for RecordKey length
    '                   Ensure all insert and update fields have DefaultValues set.
    '*******************************************************************************
    Protected Overrides Sub mDataTableInit()
        Dim myColumn As DataColumn

        '***
        'NOTE: DV-0
        ' Setting the DefaultValue of the columns is important as this is used to
        ' INSERT values into the database TABLE. If the DefaultValue of the DATA TABLE
        ' AND the DATABASE TABLE are DIFFERENT - then any other code that you run
        ' will NOT know about this difference - and dataTable.ACCEPT CHANGES will
        ' populate with the correct values. You then save the record and IT WORKS FINE :)
        '
        ' BUT if you COMMENT OUT ACCEPT CHANGES - it will NOT change the data value
        ' to the database value - even after SAVING the record :(
        '***

        mDataTable = New DataTable

        With mDataTable


            '*** Column: FacilityDaysToArriveId ***
            myColumn = New DataColumn(FieldNames.FacilityDaysToArriveId, GetType(Integer))
            ' A new row's id is 0. That makes ID read 0, OpenRecord refuse it, and RecordData
            ' mark the object as new.
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            '*** Column: FacilityId ***
            myColumn = New DataColumn(FieldNames.FacilityId, GetType(Integer))
            ' FacilityId and PortId default to -1 so a new record shows the blank dropdown
            ' item. The Facility and Port properties recognise -1 for that purpose.
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            '*** Column: PortId ***
            myColumn = New DataColumn(FieldNames.PortId, GetType(Integer))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            '*** Column: DaysToArrive ***
            myColumn = New DataColumn(FieldNames.DaysToArrive, GetType(Integer))
            ' DaysToArrive defaults to 0, which ValidateRecord rejects, so a value must be set
            ' before saving.
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            '*** Column: DeletedDate ***
            myColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)

            '*** Column: CreatedDateTime ***
            myColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(myColumn)


            '*** Column: Concurrency TimeStamp***
            myColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default leaves the column DBNull, which the ConcurTimeStamp property
            ' returns as Nothing.
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)

        End With
    End Sub

    ''' <summary>Filter arguments used to select Facility Days To Arrive records</summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityDaysToArriveId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityDaysToArriveId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads under DISPLAY_FIELDNAME while the setter writes under
                ' FieldNames.FacilityId. Both hold "FacilityId", so they refer to the same
                ' filter entry.
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PortId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PortId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PortId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DaysToArrive(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DaysToArrive, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DaysToArrive, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used for Optimistic Concurrency Checking - Stores computer Row Version - Time Stamp field
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate entry. A query built
        ''' from a fresh instance carries that entry unless ClearFilterParameters is called
        ''' first.
        ''' </summary>
        Public Sub New()
            'Force Deleted Date to have at least one entry
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class


#End Region

#Region "Field names"
    ''' <summary>Database field names of the Facility Days To Arrive table - used for Insert/Update and Select</summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and FacilityDaysToArriveId both name the primary key column.
        ''' </summary>
        Public Const Id As String = "FacilityDaysToArriveId"

        Public Const FacilityDaysToArriveId As String = "FacilityDaysToArriveId"
        Public Const FacilityId As String = "FacilityId"
        Public Const PortId As String = "PortId"
        Public Const DaysToArrive As String = "DaysToArrive"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  FacilityDaysToArriveId, FacilityId, PortId, DaysToArrive, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
     " FROM [dbo].[FacilityDaysToArrive]"


        Public Shared Function ToArray() As String()
            '***
            'NOTE: KEEP as a function so the Shared constants can be used
            ' KEEP same order as SELECT FIELDS
            '***
            Return {FieldNames.FacilityDaysToArriveId, FieldNames.FacilityId, FieldNames.PortId, FieldNames.DaysToArrive, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region
End Class
