Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

<DataContract>
Public Class FacilityType
    Inherits BaseBusinessClass

#Region "Pseudo Class Code Templates"

#Region "  Constants" 
    Public Const DISPLAY_FIELDNAME As String = "FacilityTypeDescription"
    Public Const ClassNameToText As String = "Facility Type"
    Public Const TABLE_NAME As String = "[dbo].[FacilityType]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region ' End of Constants 

#Region "  Properties"

#End Region ' End of Properties

#Region "  FetchList and List"
#Region "Properties"
    ''' <summary>
    ''' The key column keeps its own name, while the other columns are aliased to display captions.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FacilityTypeId, FacilityTypeCode As [Facility Type Code], FacilityTypeDescription As [Facility Type Description] FROM " & FacilityType.TABLE_NAME & ""

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & FacilityType.DISPLAY_FIELDNAME & ""

#End Region


#End Region 'FetchList and List

#Region "Create Filter Arguments"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Maps a property name to its column for filter expressions. Any property not listed throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "FacilityTypeId"
            Case "FacilityTypeCode" : Return "FacilityTypeCode"
            ' DISPLAY_FIELDNAME equals the FacilityTypeDescription property name, so one constant
            ' serves as both the property name and the column name.
            Case DISPLAY_FIELDNAME : Return FacilityType.DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Generic UI Enable"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Utility Routines"
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sTemp As New StringBuilder

            ' The buffer is still empty at this point, so the result is just the code. The
            ' separator only matters if more fields are appended before it.
            If sTemp.Length > 0 Then sTemp.Append(", ")
            sTemp.Append(FacilityTypeCode)

            Return sTemp.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "FacilityTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FacilityTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FacilityTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FacilityType.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return FacilityType.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property



#End Region

#End Region ' End of Pseudo Class Code Templates


#Region "Base Properties"

    Public Overrides Property ID() As Object
        Set(ByVal Value As Object)
            ' Nothing and DBNull both clear the key.
            If (Not Value Is Nothing) Then
                If IsDBNull(Value) Then
                    mDataRow("FacilityTypeId") = DBNull.Value
                Else
                    mDataRow("FacilityTypeId") = Value
                End If
            Else
                mDataRow("FacilityTypeId") = DBNull.Value
            End If
        End Set
        Get
            ' A cleared key reads as 0, so callers never see DBNull from ID.
            If IsDBNull(mDataRow("FacilityTypeId")) Then
                Return 0
            Else
                Return mDataRow("FacilityTypeId")
            End If
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord only checks for an empty value. The length limits here are not enforced by
    ''' ValidateRecord.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[FacilityType]", "FacilityTypeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property FacilityTypeCode() As String


        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, so the stored code is never Nothing.
            ' Surrounding spaces are dropped before the uniqueness check and the save.
            mDataRow("FacilityTypeCode") = Trim(Value)
        End Set
        Get
            Return CType(mDataRow("FacilityTypeCode"), String)
        End Get
    End Property


    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[FacilityType]", "FacilityTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property FacilityTypeDescription() As String


        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
    End Property


    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[FacilityType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Set(ByVal Value As DateTime)
            ' Nothing for a DateTime is its default value. It is stored as
            ' Constants.EmptyDateValue, so a single value means not deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is recomputed from the date on every set, so the two never disagree
            ' after a set.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
    End Property


    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[FacilityType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime


        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else

                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get

    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[FacilityType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Set(ByVal Value() As Byte)
            mDataRow("ConcurTimeStamp") = Value
        End Set
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
    End Property


#End Region

#Region "Base Methods"

#Region "AddNew"

    ' Summary:
    '     Adds a new DataRow to the mDataTable object and sets the oWorkDataRow property
    '     to this new row.
    Public Overrides Sub AddNew()
        ' mbIsNew and OldId 0 make the next save an insert.
        mbIsNew = True
        OldId = 0



        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime is not in the INSERT column list, so this local time only lives in the
        ' in-memory row.
        mDataRow("CreatedDateTime") = DateTime.Now()

        ' A new record starts as not deleted. DeletedDate is part of every insert.
        mDataRow("DeletedDate") = Constants.EmptyDateValue


    End Sub
#End Region

#Region "Clone"

    ' Summary:
    '     Clones Dataobject into a new copy that can then set for Saving a New Record.
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        ' Only the key is reset; the other values are kept and saved as a new record. The old
        ' ConcurTimeStamp is not sent, because the insert uses the timestamp parameter as output
        ' only.
        mDataRow("FacilityTypeId") = 0

    End Sub
#End Region

#Region "Exists"

    ' Summary:
    '     Returns True if a record matching the filter conditions exists.
    ' Parameters:
    '   filterArgs:
    '     An IFilterArguments object which specifies the find parameters.
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' Summary:
    '     Returns True if a record matching the primary key field(s) exists.

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull never matches a record. Any other value must convert to Integer.
        If IsDBNull(value) Then
            Return False
        End If

        Dim oFN As New FacilityType.FilterArguments()
        With oFN

            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)

            Return RecordExists(oFN)
        End With
    End Function

#End Region


    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a blank row with this table's column defaults to copy
        ' from.
        Dim oFacilityType As New FacilityType(mSysArgs, mDbTransaction)
        Dim row As DataRow = oFacilityType.mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#Region "Open Record"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Open
    '     Record operation.
    ' Parameters:
    '   value:
    '     The Primary Key Value for the record to be open.
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so a missing value also fails here instead of querying.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim oFN As New FacilityType.FilterArguments()
            With oFN

                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
                Return OpenRecordByFilterArguments(oFN)
            End With
        End If

    End Function

    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Open
    '     Record operation.
    ' Parameters:
    '   filterArgs:
    '     An IFilterArguments object which specifies the find parameters.
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByFacilityTypeCode(ByVal facilityTypeCode As String) As IMethodResult


        Dim oFN As New FacilityType.FilterArguments()
        With oFN

            .ClearFilterParameters()

            .FacilityTypeCode("=") = facilityTypeCode

            Return OpenRecordByFilterArguments(oFN)
        End With
    End Function

    Public Function RecordExistsForFacilityTypeCode(ByVal facilityTypeCode As String) As Boolean
        Dim oFN As New FacilityType.FilterArguments()
        With oFN

            .ClearFilterParameters()

            .FacilityTypeCode("=") = facilityTypeCode

            Return RecordExists(oFN)
        End With
    End Function


#End Region

#Region "Save Record"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Save
    '     Record operation.
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Save
    '     Record operation.
    ' Parameters:
    '   broadCastEvents:
    '     Indicates if object events should be broadcast.
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim valResults As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim saveResult As IMethodResult = New MethodResult


        ' This is decided before saving, because mbIsNew is cleared once an insert succeeds and
        ' the broadcast must still say iNew.
        If (mbIsNew = True) Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.iNew
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.iUpdate
        End If


        ' Web clients skip all local validation and SQL. The remote provider saves the whole
        ' object and fills ErrorMessage on failure, which is reported as FailedValidation.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailedValidation
                End If
                Return mr
            Case Else
                ' This is reset on every local save so that an earlier concurrency failure does
                ' not carry over.
                ReOpenRequired = False

                ' Validation runs before the change check. An unchanged record can therefore still
                ' fail on a duplicate code or an outdated timestamp.
                valResults = ValidateRecord()
                ValidateRecordUsingDatabase(valResults)

                If valResults.Count > 0 Then
                    ' Return failure
                    Return New MethodResult(valResults)
                End If

                ' Nothing changed: report success without touching the database, auditing or
                ' broadcasting.
                If HasChanges() = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim oC As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim affectedRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oC)

                    ' Zero affected rows means the WHERE on key and timestamp matched nothing: the
                    ' row was changed or removed since it was read. ReOpenRequired tells the
                    ' caller to reload before retrying. No key, timestamp or audit is written in
                    ' that case.
                    If affectedRows = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If


                    ' Only an insert needs the generated key; on update ReturnId just echoes
                    ' WhereId.
                    If mbIsNew Then
                        mDataRow("FacilityTypeId") = CInt(mDb.GetParameterValue(oC, "ReturnId"))
                    End If

                    ' This literal test is always true, so the new timestamp is always copied
                    ' back. The next update then sends the current value and passes the
                    ' concurrency check.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(oC, "ConcurTimeStamp")
                    End If

                    ' This runs before AcceptChanges, while the DataRow still holds both its
                    ' original and current versions.
                    SaveRecordAudit(zalbeRexAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If

                    ' From here on, updates target the key just saved, including a freshly
                    ' generated one.
                    OldId = ID
                    mbIsNew = False

                    saveResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    saveResult = New MethodResult("Error Saving Facility Type", ex)
                End Try

                Return saveResult
        End Select


    End Function

#End Region

#Region "Save  From Check List"

    ' Summary:
    '     Presents a list of boolean items based on a parents primary table. The user
    '     will select several values. What ever is checked is what will be saved in the
    '     list table. If the item exists already it is ignored.
    ' Parameters:
    '   optionalArgument:
    '     This can be an OptionalStringArgument on a FilterArguments object or a String,
    '     depending on what has been defined in the metadata.
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer

                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then

                    mr.Result = IMethodResult.MethodResultStatus.Successful

                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailedValidation

                End If

                Return mr

            Case Else
                Dim pId As Integer = CType(parentId, Integer)
                Dim oFN As New FacilityType.FilterArguments

                With oFN

                    ' Loop through each of the checked items and if the item
                    ' is not found then add it.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If RecordExists(oFN) = False Then
                            ' Save this record.
                            AddNew()
                            Dim mr As IMethodResult = SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mr
                            End If
                        End If
                    Next

                    ' Now Loop through the unchecked items and delete any children.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(oFN) Then
                            EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(oFN, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mr
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

#End Region

    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get


            Return MyBase.HasChanges

        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        ' The statement is chosen by mbIsNew, while parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew so the two agree, and any other caller must do the same.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As System.Text.StringBuilder = New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[FacilityType](")

        sSql.Append("FacilityTypeCode")
        sSql.Append(", FacilityTypeDescription")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")

        sSql.Append(" @FacilityTypeCode")
        sSql.Append(", @FacilityTypeDescription")
        sSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity generated in this statement's scope. The new key and
        ' its fresh ConcurTimeStamp are therefore read from the row just inserted, even when other
        ' inserts run at the same time.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityType] WHERE FacilityTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As StringBuilder = New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[FacilityType] SET ")

        sSql.Append(SaveRecordUpdateSQLGet())

        ' Optimistic concurrency. The row is updated only while its ConcurTimeStamp still equals
        ' the value this object read. If another user saved in between, no row matches and
        ' SaveRecord reports ConcurrencyFailure.
        sSql.Append(" WHERE FacilityTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The same batch reads back the key and the timestamp the update just produced, so the
        ' object can save again without reopening.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityType] WHERE FacilityTypeId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        ' WhereId uses OldId, the key the record was opened or last saved with, not the current
        ' ID. SaveRecord and the RecordData setter keep OldId in step.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, "FacilityTypeCode", DbType.String, FacilityTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FacilityTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' This is added directly as a SqlParameter, so the command must come from a SqlClient
        ' database. The cast throws for any other provider.
        Dim timeStampParm As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no prior timestamp to compare, so the parameter only carries the new one
        ' back. An update sends it for the WHERE test, and it is then overwritten with the new
        ' value.
        If bIsInsert = True Then
            timeStampParm.Direction = ParameterDirection.Output
        Else
            timeStampParm.Direction = ParameterDirection.InputOutput
            timeStampParm.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(FacilityTypeCode) Then
            errors.Add(New ValidateRecordResult("FacilityTypeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(FacilityTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If


        Return errors
    End Function

#Region "ValidateRecordUsingDatabase"

    ' Summary:
    '     Validates uniqueness by checking the Database.
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))


        Dim oFN As New FacilityType.FilterArguments()
        With oFN

            .ClearFilterParameters()
            .FacilityTypeCode("=") = FacilityTypeCode
            ' Excluding the record's own key lets an update keep its code. A new record has ID 0,
            ' so every row with the same code counts as a duplicate.
            .Id("<>") = CInt(ID)

            ' The filter also carries the default DeletedDate parameter that the FilterArguments
            ' constructor adds. The message points the user at deleted rows that may hold the same
            ' code.
            If RecordCount(oFN) > 0 Then
                errors.Add(New ValidateRecordResult("FacilityTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        ' Runs on every local save, new or existing, and adds its error alongside any
        ' duplicate-code error.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the check always goes to the database.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim oFN As New FacilityType.FilterArguments()
        With oFN

            .ClearFilterParameters()
            ' Compares against OldId, the key the stored timestamp belongs to.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp

            Return IsTimeStampCurrent(oFN)
        End With

    End Function

#Region "Delete Record"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Delete
    '     Record operation.
    ' Parameters:
    '   value:
    '     Specifies the Primary Key Value for the record to delete.
    '   broadCastEvents:
    '     Specifies whether or not to broadcast any events that may be triggered by
    '     this action.
    '   ignoreWarnings:
    '     Specifies whether or not to bypass any warning issued by the DeleteRecordOk
    '     method by ignoring all Warnings.
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Only a boxed Integer zero matches Equals(0); a Long 0 or the string "0" goes on to
        ' OpenRecord instead. A Nothing value throws here before either branch runs.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where FacilityTypeId has not been specified."))

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim mr As IMethodResult = New MethodResult
                ' Remote path: the provider performs the checks and the delete, and is given
                ' ignoreWarnings and EnforceDelete.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.iDelete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailedValidation
                End If
                Return mr
            Case Else
                Try
                    ' Loads the stored row so that DeletedDate below comes from the database.
                    Dim mr As IMethodResult = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the current server time counts as
                    ' already deleted, and success is returned without deleting again.
                    ' EnforceDelete makes the delete run regardless.
                    If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso ((DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete)) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If


                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

                    ' Warnings are always ignored here; the ignoreWarnings argument only reaches
                    ' DeleteChildren.
                    mr = DeleteRecordOK(value, True)

                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

                    mr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

                    ' Each step stops at the first unsuccessful result, so the delete statement
                    ' runs only after the checks and child deletion have succeeded.
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

                    Dim oFN As New FacilityType.FilterArguments()
                    With oFN

                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                        ' The statement comes from CreateDeleteDbCommand and is filtered by this
                        ' key only.
                        Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(oFN)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' The flag is set once the statement runs without an exception; the affected
                    ' row count is not read.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        ' This broadcasts the requested key rather than ID, which holds whatever
                        ' OpenRecord loaded.
                        Broadcast(IObjectEvents.zalbeRexAction.iDelete, value)
                    End If

                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))

                Catch ex As Exception

                    ' Only SqlExceptions with this Number get the foreign-key wording from
                    ' CoreApplication. Every other failure gets the generic delete message.
                    If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult(String.Concat("Error Deleting '", "Facility Type", "' Record: ", ex.Message), ex)
                    End If

                End Try

        End Select

    End Function

#End Region

#Region "Delete Record OK"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Delete
    '     Record Ok. The method will check for Warnings and Errors. If the record is
    '     involved in some kind of child relationship this can be detected by this function.
    '     After checking for child records, object specific validation can also occur
    '     in here.
    ' Parameters:
    '   value:
    '     Specifies the Primary Key Value for the record to delete.
    '   ignoreWarnings:
    '     Specifies whether or not to bypass any warning issued by this method by ignoring
    '     all Warnings.
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Starts as Failed with empty messages. The local branch turns it Successful only after
        ' the error and warning checks.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return mr
            Case Else
                Dim objectName As String = ClassNameAsWords

                'If the error message is greater than 0, ie, it is not empty, 
                ' then return.  Probably returning dependent children.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If
                ' Errors are checked before this line, so ignoreWarnings can bypass warnings but
                ' never errors.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                'If the warning is greater than 0, ie it is not empty, then there
                'may be a recoverable warning.  Condition is not stronging enough to
                'break.
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If
                ' Set the return result to Successful and return.
                mr.Result = IMethodResult.MethodResultStatus.Successful
                Return mr
        End Select

    End Function

#End Region

#Region "Delete Multiple Records"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Delete
    '     Records operation.
    ' Parameters:
    '   ids:
    '     Specifies the Primary Key Values for which records are to be deleted.
    '   broadCastEvents:
    '     Specifies whether or not to broadcast any events that may be triggered by
    '     this action.
    '   ignoreWarnings:
    '     Specifies whether or not to bypass any warning issued by the DeleteRecordOk
    '     method by ignoring all Warnings.
    '   allowEnforcedDelete:
    '     Indicates whether to check and apply a SoftDelete if the CanSoftDelete framework
    '     object property has been set to True
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New FacilityType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


#End Region

#Region "DeleteAllRecords"

    ' Summary:
    '     Returns a MethodResult object containing the success
    '     or failure of the Delete Records operation on ALL Records - Use with Caution.
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim oFN As New FacilityType.FilterArguments

        ' A new FilterArguments has no key or code filter, only the default DeletedDate parameter.
        ' The delete therefore covers every record that parameter lets through, with no broadcast
        ' and without ignoring warnings.
        Return DeleteRecordsByFilterArguments(oFN, False, False)

    End Function

#End Region

#Region "Delete Children"


    ' Summary:
    '     Returns a MethodResult object containing the success or failure of the Delete
    '     Children operation. This will run OK if some of the children delete OK. Some
    '     children may not be capable of being deleted, for example, if they are involved
    '     in some other activity such as sales.
    ' Parameters:
    '   value:
    '     Specifies the Primary Key Value for the record whose children are to be deleted.
    '   broadCastEvents:
    '     Specifies whether or not to broadcast any events that may be triggered by
    '     this action.
    '   ignoreWarnings:
    '     Specifies whether or not to bypass any warning issued by the DeleteRecordOkWarning
    '     method by ignoring all Warnings.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Facility Type", ex)
        End Try

    End Function

#End Region


    Private Function GetDeleteFilterArguments() As FacilityType.FilterArguments
        Dim oFN As New FacilityType.FilterArguments()

        If EnforceDelete = True Then
            oFN.ClearFilterParameters() ' If we are enforcing a physical delete then clear all filter parameters first
        End If

        Return oFN

    End Function

#Region "Re-activate a soft deleted record"
    ' Summary:
    '     Re-activates a soft deleted record and sets DeletedDate back to the EmptyDateValue
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so reactivation always runs.
        If "DeletedDate".Length <> 0 Then

            ' A separate instance does the open and the save, so this object's own row, key and
            ' timestamp are left untouched.
            Dim oFacilityType As New FacilityType(mSysArgs, mDbTransaction)
            Dim mr As IMethodResult = oFacilityType.OpenRecord(value)
            ' Failures are thrown as ApplicationException here, unlike the other record
            ' operations, which return a MethodResult.
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mr.ErrorMessage)
            End If

            ' Example: a record deleted at 10:30:00 passes 10:29:00, one minute earlier, to
            ' ReActivateChildRecords.
            Dim origDeletedDate As DateTime = oFacilityType.DeletedDate.AddMinutes(-1) ' Pass back original deleted date
            ' Through the DeletedDate setter, this also clears RecordIsDeleted on that instance.
            oFacilityType.DeletedDate = Constants.EmptyDateValue

            mr = oFacilityType.SaveRecord()

            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mr.ErrorMessage)
            End If

            ReActivateChildRecords(value, origDeletedDate) ' Pass original deleted date to reactivate children

        End If
    End Sub

    ' Summary:
    '     Re-activates child records with the same deleted date time as the parent, hence the need to pass in the originalDeletedDate
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "FacilityTypes"

    Public Function FacilityTypes() As IQueryable(Of FacilityType)
        Return FacilityTypes(New FacilityType.FilterArguments())
    End Function

    Private Function FacilityTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of FacilityType)


        Dim businessObjects As New List(Of FacilityType)
        Dim dataTable As DataTable
        Dim businessObject As FacilityType

        Dim selectSql As String = "SELECT  FacilityTypeId, FacilityTypeCode, FacilityTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & FacilityType.TABLE_NAME
        Dim orderBySql As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each myDataRow As DataRow In dataTable.Rows
            ' Get the associated oData object
            businessObject = New FacilityType(mSysArgs, mDbTransaction)
            ' Each row gets its own object, which shares this object's system arguments and
            ' transaction.
            businessObject.OpenRecordByDataRow(myDataRow)
            businessObjects.Add(businessObject)
        Next myDataRow

        ' AsQueryable over an array means any further LINQ runs in memory over the loaded objects,
        ' not as SQL.
        Return businessObjects.ToArray.AsQueryable

    End Function

#End Region

#Region "ListAsDataTable Routines"

#Region "    ListAsDataTable()"

    ' Summary:
    '     Returns a DataTable listing records, each record containing the predefined metadata
    '     fields.
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FacilityType.FilterArguments)
    End Function

#End Region

#Region "    ListAsDataTable(ByVal filterArgs As IFilterArguments)"
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                ' The remote provider builds the list; the local SQL below is never used for web
                ' clients.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim selectSql As String
                Dim OrderBySql As String
                Dim filterSql As String

                ' VB compares Nothing as equal to "", so an unset OptionalStringArgument also
                ' takes this branch. Any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        OrderBySql = LIST_SQL_ORDER_BY
                        filterSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select
                filterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, filterSql, OrderBySql, "")
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select

    End Function

#End Region

#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FacilityType.FilterArguments)
    End Function

#End Region 'FetchListForComboControl


    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable



        Dim selectSQL As String
        Dim OrderBySQL As String
        Dim filterSql As String

        ' As in ListAsDataTable, Nothing and "" are the only values accepted here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                filterSql = ""
                OrderBySQL = ""

                OrderBySQL = " ORDER BY ." & TABLE_NAME & ".FacilityTypeCode ASC"

                selectSQL = "SELECT  " & TABLE_NAME & ".FacilityTypeId As [ID], " & TABLE_NAME & ".FacilityTypeCode AS [Code], " & TABLE_NAME & "." & FacilityType.DISPLAY_FIELDNAME & " AS [Description] " & "FROM " & TABLE_NAME

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSql, OrderBySQL, filterSql)

    End Function

#Region "Test Uniqueness Test Routines"

#Region "FetchListTestUnique Routine"

    ' Summary:
    '     Returns a Boolean value indicating whether the field values of a data row
    '     specified are unique. 
    ' Parameters:
    '   datTable:
    '     Specifies a data table containing data to be checked.
    '   row:
    '     Specifies a data row containing field values to check.

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = New String() {"FacilityTypeCode"}
        ' Uniqueness within the table is tested by code only, using the field names as mapped for
        ' datTable.
        fields = GetMappedFieldNames(fields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

#End Region


#Region "FetchList and List"

#Region "FetchList(ByVal filterArgs As IFilterArguments)"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty

        Return FetchList(filterArgs, orderBySQL)

    End Function
#End Region

#Region "FetchList(ByVal filterArgs As IFilterArguments)"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A fresh FilterArguments still carries the default DeletedDate parameter from its
        ' constructor.
        If filterArgs Is Nothing Then filterArgs = New FacilityType.FilterArguments()

        Dim selectSql As String
        Dim fromSql As String
        Dim filterSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " & TABLE_NAME & ".FacilityTypeId AS [ID], " & TABLE_NAME & ".FacilityTypeCode AS [Code], " & TABLE_NAME & ".FacilityTypeDescription AS [Description], " & TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME & " "
                fromSql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, filterSql, orderBySql, fromSql)

    End Function


#End Region 'FetchList 

#End Region


#Region "FetchDataSet"

    ' Summary:
    '     Returns Dataset returned from any user-defined, named query on the underlying
    '     object.
    ' Parameters:
    '   fetchName:
    '     A String specifying which type of fetch required
    '   filterArgs:
    '     An IFilterArguments object which specifies the Find Parameters.
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

#End Region 'FetchList (Common to all projects)

#Region "PerformGenericOperation"

    ' Summary:
    '     As defined in interface.
    ' Parameters:
    '   methodName:
    '     A String holding the mame of the method to run
    '   szData:
    '     A String holding the data to be used when running the method
    '   errmsg:
    '     A String holding any error message.
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim bResult As Boolean

                bResult = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
                Return bResult
            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ' Summary:
    '     As defined in interface.
    ' Parameters:
    '   fetchName:
    '     A String specifying which type of fetch required
    '   dsData:
    '     a Dataset containing the data to be used iin the Generic Operation
    '   errMsg:
    '     A String holding any error message
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim bResult As Boolean

                bResult = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
                Return bResult
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region 'PerformGenericOperation


#Region "FetchList and List as  Object"

#Region "List -  returning FacilityType"

#Region "    ListAsFacilityTypes()"
    Public Overloads Function ListAsFacilityTypes() As List(Of FacilityType)
        Return ListAsFacilityTypes(Nothing)
    End Function

#End Region

#Region "    ListAsFacilityTypes(ByVal filterArgs As IFilterArguments)"

    Private Overloads Function ListAsFacilityTypes(ByVal filterArgs As IFilterArguments) As List(Of FacilityType)


        Dim businessObjects As New List(Of FacilityType)
        Dim dataTable As DataTable
        Dim businessObject As FacilityType

        Dim selectSql As String = "SELECT  FacilityTypeId, FacilityTypeCode, FacilityTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & FacilityType.TABLE_NAME
        Dim orderBySql As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each myDataRow As DataRow In dataTable.Rows
            ' Get the associated oData object
            businessObject = New FacilityType(mSysArgs, mDbTransaction)
            businessObject.OpenRecordByDataRow(myDataRow)
            businessObjects.Add(businessObject)
        Next myDataRow
        Return businessObjects

    End Function

#End Region
#End Region

#End Region


#Region "Pseudo Fetch/List Generated Routines"


#Region "List and FetchList By Passed arguments "

#Region "FacilityTypeByDeletedDate "

#Region "FacilityTypesByDeletedDate As Integer "

    Public Function FacilityTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FacilityType)
        Dim oFN As New FacilityType.FilterArguments
        ' The ">=" operator includes the given moment itself.
        oFN.DeletedDate(">=") = value
        Return FacilityTypes(oFN)
    End Function

#End Region


#Region "List As DataTable"

    ' Summary:
    '     List records selected by DeletedDate from the underlying table returning a DataSet.
    ' Parameters:
    '   value:
    '     Specifies the DeletedDate value to filter on
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim oFN As New FacilityType.FilterArguments
        oFN.DeletedDate(">=") = value
        Return ListAsDataTable(oFN)
    End Function

#End Region

#Region "List As Business Object"

    Public Function ListAsFacilityTypesByDeletedDate(ByVal value As DateTime) As List(Of FacilityType)
        Dim oFN As New FacilityType.FilterArguments
        oFN.DeletedDate(">=") = value
        Return ListAsFacilityTypes(oFN)
    End Function

#End Region

#Region "List For ComboControl"

#Region "FetchListForComboControlByDeletedDate"
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim oFN As New FacilityType.FilterArguments

        oFN.DeletedDate(">=") = value
        Return FetchListForComboControl(oFN)
    End Function

#End Region '

#End Region 'List for ComboControl

#Region "General Listings"
#Region "Record Count"

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim oFN As New FacilityType.FilterArguments()

        oFN.DeletedDate(">=") = value

        Return RecordCount(oFN)
    End Function


#End Region '

#End Region  'Generic Listings


#End Region

#End Region

#End Region '#Region "Pseudo Fetch/List Generated Routines" 

#Region "Constructor"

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
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the failure message built in DeleteRecord.
        Me.ClassNameAsWords = ClassNameToText ' "Facility Type" 
        Me.UsesDeletedDate = True

    End Sub

#End Region


#Region "Filter Arguments Class"

    ''' <summary>
    ''' Each property stores one filter per column with the given operator. Reading a property that
    ''' has no filter set returns 0, "", Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every instance starts with the default DeletedDate parameter, including the instances
        ''' built inside this class for key and code lookups.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' To support DeletedDate AddDefaultPrimaryKeyParameter Procedures
            AddDefaultDeletedDateParameter(FacilityType.TABLE_NAME, "DeletedDate")

        End Sub

#Region "Generated Filter Valid Fields Routine CODE"

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get

                Return GetFilterValue(Of Integer)(FacilityType.TABLE_NAME, "FacilityTypeId", 0)

            End Get

            Set(ByVal value As Integer)

                SetFilter(FacilityType.TABLE_NAME, "FacilityTypeId", DbType.Int32, value, arithOperator)

            End Set

        End Property


        Public Property FacilityTypeCode(Optional ByVal arithOperator As String = "=") As String

            Get

                Return GetFilterValue(Of String)(FacilityType.TABLE_NAME, "FacilityTypeCode", "")

            End Get

            Set(ByVal value As String)

                SetFilter(FacilityType.TABLE_NAME, "FacilityTypeCode", DbType.String, value, arithOperator)

            End Set

        End Property


        Public Property FacilityTypeDescription(Optional ByVal arithOperator As String = "=") As String

            Get

                Return GetFilterValue(Of String)(FacilityType.TABLE_NAME, FacilityType.DISPLAY_FIELDNAME, "")

            End Get

            Set(ByVal value As String)

                SetFilter(FacilityType.TABLE_NAME, FacilityType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)

            End Set

        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date

            Get

                Return GetFilterValue(Of Date)(FacilityType.TABLE_NAME, "DeletedDate", Date.MinValue)

            End Get

            Set(ByVal value As Date)

                SetFilter(FacilityType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)

            End Set

        End Property


        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FacilityType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

            Get

                Return GetFilterValue(Of Date)(FacilityType.TABLE_NAME, "CreatedDateTime", Date.MinValue)

            End Get

            Set(ByVal value As Date)

                SetFilter(FacilityType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)

            End Set

        End Property


        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FacilityType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

            Get

                Return GetFilterValue(Of Byte())(FacilityType.TABLE_NAME, "ConcurTimeStamp", Nothing)

            End Get

            Set(ByVal value As Byte())

                SetFilter(FacilityType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)

            End Set

        End Property

#End Region 'Generated Filter Valid Fields Routine CODE

    End Class

#End Region

#Region "FacilityTypes Fields Names"

    Public Class FieldNames
        Public Const Id As String = "FacilityTypeId"

        Public Const FacilityTypeId As String = "FacilityTypeId"
        Public Const FacilityTypeCode As String = "FacilityTypeCode"
        Public Const FacilityTypeDescription As String = FacilityType.DISPLAY_FIELDNAME

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  FacilityTypeId, FacilityTypeCode, FacilityTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & FacilityType.TABLE_NAME

        Public Shared Function ToArray() As String()

            ' The order matches the OpenRecordSelect columns and the columns built in
            ' mDataTableInit.
            Return New String() {FieldNames.FacilityTypeId, FieldNames.FacilityTypeCode, FieldNames.FacilityTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}

        End Function


    End Class

#End Region

#Region "Open Record Select"
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "RecordData ByVal value"
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Data set onto a fresh object first gets a blank row with the column defaults.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming data, so a later update targets that key. A key of
            ' 0 marks the record as new and makes the next save an insert.
            OldId = ID
            mbIsNew = (CType(mDataRow("FacilityTypeId"), Integer) = 0)
            ' RecordIsDeleted is derived from DeletedDate rather than read from the dictionary.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region


#Region "mDataTable Initilisation"

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            .Columns.Add(New DataColumn("FacilityTypeId", GetType(Integer)))
            ' The key defaults to 0, which ID, OpenRecord and DeleteRecord treat as no record.
            .Columns("FacilityTypeId").DefaultValue = 0

            .Columns.Add(New DataColumn("FacilityTypeCode", GetType(String)))
            ' Empty-string defaults keep the string getters from casting DBNull, which would
            ' throw.
            .Columns("FacilityTypeCode").DefaultValue = ""

            .Columns.Add(New DataColumn(FacilityType.DISPLAY_FIELDNAME, GetType(String)))
            .Columns(FacilityType.DISPLAY_FIELDNAME).DefaultValue = ""


            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)))
            ' Rows that are not deleted hold Constants.EmptyDateValue instead of DBNull. The
            ' DeletedDate getter relies on that, because CDate of DBNull throws.
            .Columns("DeletedDate").DefaultValue = Constants.EmptyDateValue

            ' There is no default, so this stays DBNull until the row is filled from the database
            ' or by AddNew; the getter turns DBNull into Nothing.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))


            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
            .Columns("ConcurTimeStamp").DefaultValue = Nothing

        End With
    End Sub

#End Region

#End Region


End Class
