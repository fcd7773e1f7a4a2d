Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.Models
Imports System.Runtime.Serialization

''' <summary>
''' One row links a pack job to a pallet indicator. Desktop and web API clients send saves, deletes,
''' lists and fetches through DalvaVanProvider; every other client type runs the SQL in this class
''' directly. Concurrency rests on the ConcurTimeStamp column, and an unsaved record has a key of 0.
''' </summary>
<DataContract>
Public Class PackJobPalletIndicator
    Inherits BaseBusinessClass
    'Default Constants
    Public Const DISPLAY_FIELDNAME As String = "PackJobID"
    Public Const ClassNameToText As String = "Pack Job Pallet Indicator"
    Public Const TABLE_NAME As String = "[dbo].[PackJobPalletIndicator]"
    Private _packJob As PackJob
    Private _palletIndicator As PalletIndicator
    Public SkipDbUniquesness As Boolean
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    Private Const ReturnId As String = "ReturnId"
    ''' <summary>
    ''' ListAsDataTable uses this: the key plus PackJobID shown as [Pack Job], sorted by PackJobID.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PackJobPalletIndicatorId, PackJobID As [Pack Job] FROM [dbo].[PackJobPalletIndicator]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PackJobID"

#Region " FilterArguments "
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator is used only when setting, as in filterArgs.DeletedDate("&gt;=") = d. The
        ''' getter ignores it and returns the default when no filter was set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobPalletIndicatorId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobPalletIndicatorId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletIndicatorId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorId, DbType.Int32, value, arithOperator)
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

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Sub New()
            ' Every new FilterArguments starts with a DeletedDate parameter, so lists, counts and
            ' deletes built from a fresh instance carry it unless it is cleared.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class

#End Region

#Region "Property Names"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    Public Class FieldNames

        Public Const Id As String = "PackJobPalletIndicatorId"
        Public Const PackJobPalletIndicatorId As String = "PackJobPalletIndicatorId"
        Public Const PackJobId As String = "PackJobID"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' These are the same six columns, in the same order, as FieldNames.ToArray and
        ''' mDataTableInit; a new column has to be added in all three.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackJobPalletIndicatorId, PackJobID, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackJobPalletIndicator]"


        Public Shared Function ToArray() As String()

            Dim fields As String() = {PackJobPalletIndicatorId _
                                    , PackJobId _
                                    , PalletIndicatorId _
                                    , DeletedDate _
                                    , CreatedDateTime _
                                    , ConcurTimeStamp _
                                     }

            Return fields

        End Function

    End Class

    ''' <summary>
    ''' Matching is case sensitive under the default Option Compare Binary, so the property must be
    ''' named exactly "ID". Any unlisted member throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.PackJobPalletIndicatorId
            Case "PackJobId"
                fieldName = DISPLAY_FIELDNAME
            Case "PalletIndicatorId"
                fieldName = FieldNames.PalletIndicatorId
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

#End Region

#Region "Class Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim uniqueDescriptionStr As New StringBuilder
            If uniqueDescriptionStr.Length > 0 Then uniqueDescriptionStr.Append(", ")
            uniqueDescriptionStr.Append(PackJobId.ToString)
            Return uniqueDescriptionStr.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PackJobPalletIndicatorId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackJobPalletIndicatorId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0, the same value used for an unsaved record.
            If IsDBNull(mDataRow(FieldNames.PackJobPalletIndicatorId)) Then Return 0
            Return mDataRow(FieldNames.PackJobPalletIndicatorId)
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PackJobPalletIndicatorId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackJobPalletIndicatorId) = value
            End If
        End Set
    End Property


    <DisplayName("Pack Job")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackJobId)>
    <Required(ErrorMessage:="Pack Job is required")>
    <UIHint("DDLPackJobs")>
    <RadListFilter(True)>
    Public Property PackJobId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(PackJobPalletIndicator.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property PackJob As PackJob
        Get
            ' The instance is created once and reopened only when PackJobId differs from the
            ' cached ID, so repeated reads cost one query per key change. It shares this record's
            ' transaction.
            If _packJob Is Nothing Then
                _packJob = New PackJob(mSysArgs, mDbTransaction)
                _packJob.AddNew()
            End If
            With _packJob
                If CInt(.ID) <> Me.PackJobId Then
                    ' -1 is the column default for a fresh row and means no pack job has been
                    ' chosen yet. An empty PackJob is returned instead of trying to open record
                    ' -1.
                    If Me.PackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.PackJobId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts over
                            ' instead of reusing a half-opened object.
                            _packJob = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packJob
        End Get
    End Property


    <DisplayName("Pallet Indicator")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletIndicatorId)>
    <Required(ErrorMessage:="Pallet Indicator is required")>
    <UIHint("DDLPalletIndicators")>
    <RadListFilter(True)>
    Public Property PalletIndicatorId() As Integer
        Get
            Return mDataRow(FieldNames.PalletIndicatorId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PalletIndicatorId) = value
        End Set
    End Property

    Public ReadOnly Property PalletIndicator As PalletIndicator
        Get
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()
            End If
            With _palletIndicator
                If CInt(.ID) <> Me.PalletIndicatorId Then
                    ' The same rule as PackJob applies: -1 means no pallet indicator has been
                    ' chosen.
                    If Me.PalletIndicatorId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.PalletIndicatorId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletIndicator
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is Date.MinValue, and it is stored as EmptyDateValue so the
            ' not-deleted marker is always the same value. RecordIsDeleted is kept in step with
            ' the column.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property


    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that never got a value returns Nothing, which is
            ' Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Object Methods "


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Set the object up as a New object and create a new dataRow
    ''' </summary>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Sub AddNew()

        ' ------------------------------------
        '   Object is no longer an original class
        ' ------------------------------------
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        '   Object Is Now original
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this local value is not written;
        ' the stored value comes from the table.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' This is set explicitly so a new record starts as not deleted.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    This method informs the object that from this point any oldID value refer
    '''    to the Id of the Original Object, and the IsNew flag is set to true.
    '''    What this means if that a Save Method will cause a create new record with
    '''    the Objects Data.   All related data will remain intact but attached to the 
    '''    original Object
    ''' </summary>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Sub Clone()

        '   Object is no longer an original class
        mbIsNew = True
        OldId = 0
        '   New instance of the object
        mDataRow(FieldNames.PackJobPalletIndicatorId) = 0
    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Checks to see if record exists in the database.
    ''' </summary>
    ''' <returns>true if record found</returns>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    Checks to see if record exists in the database.
    ''' </summary>
    ''' <returns>true if record found</returns>
    ''' <remarks>
    '''    This usually would be used when the most common index value is passed in
    '''    and the identifier value is requested.
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query, while Nothing becomes an Id of 0.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        RecordExists = RecordExists(filterArgs)
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Initialise the passed DataRow Columns with the Class DataRow's
    '''   DefaultValue property.
    ''' </summary>
    ''' <param name="dataRow">System.Data.DataRow to be initialised</param>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' The defaults row comes from a fresh instance's table, so the defaults are those declared
        ' in mDataTableInit: 0 for the key, -1 for both foreign keys and EmptyDateValue for
        ' DeletedDate.
        Dim defaultsRow As DataRow = (New PackJobPalletIndicator(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, defaultsRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns the array of fieldNames that are used by the class.
    ''' </summary>
    ''' <returns>Array of fieldNames</returns>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Open the record by the key value
    ''' </summary>
    ''' <param name="value">Primary Key Value</param>
    ''' <returns>
    '''    
    ''' </returns>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt turns Nothing into 0, so it is refused here too. A value that cannot be converted
        ' raises InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            OpenRecord = OpenRecordByFilterArguments(filterArgs)
        End If
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Open the record by the parameters filled out in the filter class
    ''' </summary>
    ''' <param name="filterArgs">Filter Class with parameters filled out to open record</param>
    ''' <returns>
    '''    
    ''' </returns>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult


        Dim saveRecordMethodResult As IMethodResult
        Dim returnRecordMethodResult As New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.zalbeRexActionInsert
        Else
            eventAction = IObjectEvents.zalbeRexAction.zalbeRexActionUpdate
        End If

        Dim validateResults As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Desktop and web API clients hand the whole save to DalvaVanProvider; the validation,
            ' timestamp check and SQL below run only for other client types. Events are broadcast
            ' only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.rClientTypeWinForms, ISystemArguments.ClientTypeIndex.rClientTypeWebApi

                Dim result As New MethodResult
                ' The provider fills result.ErrorMessage; a property passed ByRef in Visual Basic
                ' is copied back after the call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                saveRecordMethodResult = result

            Case Else
                ' This is cleared on every local save, so it reports only the outcome of this
                ' call.
                ReOpenRequired = False
                validateResults = ValidateRecord()
                ' Database validation adds a concurrency error when the held timestamp no longer
                ' matches, so a stale record is refused before any SQL is sent.
                ValidateRecordUsingDatabase(validateResults)

                ' Validation errors return before the changes check. An unchanged record returns
                ' Success without writing, auditing or broadcasting.
                If validateResults.Count > 0 Then
                    Return New MethodResult(validateResults)
                ElseIf HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero means the key and timestamp pair matched no row, either because it was
                    ' deleted or changed elsewhere. Nothing else in the row is touched, and the
                    ' caller has to reopen before saving again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
                    End If

                    ' Only an insert needs the key read back; an update keeps the key it already
                    ' has.
                    If mbIsNew Then
                        mDataRow(FieldNames.PackJobPalletIndicatorId) = CInt(mDb.GetParameterValue(dbCommand, ReturnId))
                    End If
                    'test the Concur Time stamp
                    If ConcurTimeStampFieldName.Length > 0 Then
                        mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(dbCommand, ConcurTimeStampFieldName)
                    End If

                    ' AcceptChanges clears the row's original values, so anything that compares
                    ' old and new values has to run before it.
                    Me.SaveRecordAudit(eventAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(eventAction, Me.ID)
                    ' ------------------------------------
                    '   Object is now an original Class
                    ' ------------------------------------
                    OldId = ID
                    mbIsNew = False
                    returnRecordMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' The exception is reported in the result rather than rethrown, and the row
                    ' keeps its unsaved changes.
                    returnRecordMethodResult = New MethodResult("Error Saving Pack Job Pallet Indicator", ex)
                End Try
                saveRecordMethodResult = returnRecordMethodResult
        End Select
        Return saveRecordMethodResult

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientTypeWinForms, ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
            Case Else
                ' CType raises InvalidCastException when parentId cannot be converted.
                Dim intParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments

                With filterArgs
                    Dim checkedObject As Object
                    For Each checkedObject In checkedValues
                        Dim value As Integer = checkedObject
                        ' check here if the record already exists..
                        .ClearFilterParameters()
                        .PackJobId = intParentId
                        .PalletIndicatorId = value
                        ' The first failed save stops the loop and returns that result; links
                        ' saved earlier in the loop stay saved.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            PackJobId = intParentId
                            PalletIndicatorId = value
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    Dim unCheckedObject As Object
                    For Each unCheckedObject In unCheckedValues
                        Dim value As Integer = unCheckedObject
                        ' deleted
                        .ClearFilterParameters()
                        .PackJobId = intParentId
                        .PalletIndicatorId = value
                        If RecordExists(filterArgs) Then
                            ' This stays True on this instance after the loop, so a later delete
                            ' call on the same object also runs enforced.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If

                    Next

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("INSERT INTO [dbo].[PackJobPalletIndicator](")
        sqlCommand.Append(FieldNames.PackJobId)
        sqlCommand.Append(", " & FieldNames.PalletIndicatorId)
        sqlCommand.Append(", " & FieldNames.DeletedDate)
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @PackJobID")
        sqlCommand.Append(", @PalletIndicatorId")
        sqlCommand.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope. The new key and
        ' the server-generated ConcurTimeStamp of that same row come back through the output
        ' parameters.
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobPalletIndicator] WHERE PackJobPalletIndicatorId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlCommand.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("UPDATE [dbo].[PackJobPalletIndicator] SET ")
        sqlCommand.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE clause means a row changed by another user since it was
        ' loaded matches nothing. SaveRecord then sees zero affected rows and returns Deleted with
        ' ReOpenRequired set. The trailing SELECT reads back the new timestamp the server
        ' generated for this update.
        sqlCommand.Append(" WHERE PackJobPalletIndicatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobPalletIndicator] WHERE PackJobPalletIndicatorId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        ' WhereId comes from OldId, not ID, so an update targets the key the record was loaded or
        ' last saved under. OldId is set after each successful save and when RecordData is
        ' assigned.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Enterprise Library adds the @ prefix, so these names have to match @PackJobID,
        ' @PalletIndicatorId and @DeletedDate in the INSERT and in the SET text. Renaming a
        ' FieldNames constant breaks the binding.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackJobId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletIndicatorId, DbType.Int32, PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' This parameter is added straight to the SqlCommand, so it only works when the Database
        ' is SQL Server; any other command type fails the cast. Its name is built from
        ' ConcurTimeStampFieldName and must match @ConcurTimeStamp in both SQL texts. On insert
        ' there is no stored timestamp yet, so it is output only. On update it carries the held
        ' timestamp in for the WHERE and the new one back out.
        Dim cp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & ConcurTimeStampFieldName, SqlDbType.Binary, 14)
        If bIsInsert = True Then
            cp.Direction = ParameterDirection.Output
        Else
            cp.Direction = ParameterDirection.InputOutput
            cp.Value = ConcurTimeStamp
        End If
        ' This is read after an insert to fill the new key; the UPDATE sets it back to @WhereId.
        myDb.AddOutParameter(myDbCommand, ReturnId, DbType.Int32, 4)


    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    Validates the Object. used by Save Record to ensure that the record conforms
    '''    to the table constraints. and can be saved. 
    ''' </summary>
    ''' <returns>A list of validation problems; empty if the record is valid</returns>
    ''' <remarks>
    '''    Override this function with the Business Rules that value to be valid for
    '''    the class, and add any problems to the 'errors' list.
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If PackJobId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pack Job must be specified."))
        End If
        If PalletIndicatorId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletIndicatorId, "Pallet Indicator must be specified."))
        End If

        Return errors
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    Override this sub to do any database specific validatation.    
    ''' </summary>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Protected Overloads Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not (IsTimeStampCurrent()) Then
            errors.Add(New ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a Boolean reflecting whether the Record's Concurrent Timestamp matches the one
    ''' in the database. A return value of true means that this object can be updated without 
    ''' clobbering another object's changes.
    ''' </summary>
    ''' <remarks>
    ''' If the IsTimeStampCurrent fails, then a Reload of the record may be required, to allow
    ''' updates to occur.
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' With no timestamp column configured, every record counts as current.
        If ConcurTimeStampFieldName.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' An unsaved record has an OldId of 0 and no timestamp, so for it the check runs
            ' against key 0.
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            IsTimeStampCurrent = IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares with a boxed Integer, so only an Integer 0 is refused here. A Long 0 or
        ' the string "0" goes on, and Nothing raises NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackJobPalletIndicatorId has not been specified.")
        End If


        Dim deleteRecordMr As IMethodResult
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWebApi

                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                deleteRecordMr = result
            Case Else
                Try
                    DeleteRecord = OpenRecord(value)
                    ' A row whose DeletedDate is already earlier than the server's date counts as
                    ' deleted. Deleting it again returns Success with no further work unless
                    ' EnforceDelete is set.
                    If DeleteRecord.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    ' True is passed here, so warnings never block at this step, whatever the
                    ' caller gave as ignoreWarnings.
                    DeleteRecord = DeleteRecordOK(value, True)
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    ' delete all related children
                    DeleteRecord = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    ' ------------------------------------
                    '   Do Delete
                    ' This is the more efficient way to delete in one Database SQL call. You should always delete only via a sql statement
                    ' ------------------------------------

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The delete is a single statement filtered by key alone.
                        Using deleteDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteDbCommand)
                        End Using
                    End With

                    ' Now update this object.
                    ' ---------------------------
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only a SqlException with this exact Number gets the foreign key message
                    ' from CoreApplication; everything else is reported with its raw message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Pack Job Pallet Indicator' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
        Return deleteRecordMr
    End Function


    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failed, so a provider call that fails keeps that status along with
        ' its error and warning messages.
        Dim mrResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientTypeWinForms, ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mrResult.ErrorMessage, mrResult.WarningMessage, ignoreWarnings) Then
                    mrResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mrResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mrResult
            Case Else

                Dim errorMessage As String = ClassNameAsWords
                If Len(mrResult.ErrorMessage) > 0 Then
                    Return mrResult
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(mrResult.WarningMessage) > 0 Then
                    Return mrResult
                End If

                ' default value to success
                mrResult.Result = IMethodResult.MethodResultStatus.Success
                Return mrResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return MyBase.DeleteRecordsByIds(New PackJobPalletIndicator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The only filter is the default DeletedDate parameter from the constructor, so the scope
        ' of this delete follows that parameter.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pack Job Pallet Indicator", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' Only EnforceDelete clears the constructor's parameters; an ordinary delete keeps the
        ' default DeletedDate filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByPackJobId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' if enforceDelete then do not include deleteDate in the filters, instead completely delete all records
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackJobId = value
        DeleteRecordsByPackJobId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletIndicatorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' if enforceDelete then do not include deleteDate in the filters, instead completely delete all records
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId = value
        DeleteRecordsByPalletIndicatorId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' A class without a deleted date column has nothing to restore, so this returns without
        ' error.
        If DeletedDateFieldName.Length = 0 Then Exit Sub

        ' A separate instance is used, so this object's own row and state are left as they are.
        Dim lRec As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = lRec.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        ' Children deleted together with the parent carry nearly the same DeletedDate, so the
        ' cut-off is moved back one minute. For example, a parent deleted at 10:15:30 gives
        ' 10:14:30.
        Dim originalDeletedDate As Date = lRec.DeletedDate.AddMinutes(-1) ' users usually delete in errror and want to quickly get it back .. tollerence of one minute for original deleted date
        ' This goes through the DeletedDate setter, which also clears RecordIsDeleted. The save
        ' below runs the normal validation and timestamp check, and a failure is thrown as
        ' InvalidOperationException.
        lRec.DeletedDate = Constants.EmptyDateValue
        mr = lRec.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        ' now do the children
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    ReActivateChildren 
    ''' </summary>
    ''' <remarks>
    ''' When a class is Undeleted this functiopn is called with the same Value that 
    ''' originally deleted the class.  Perhaps children were removed while deleting this
    ''' class, this gives the code to write so that those deleted children may be re-activated
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


    End Sub

#End Region

#Region "Fetch/List Methods"

    Public Function PackJobPalletIndicators() As IQueryable(Of PackJobPalletIndicator)
        Return PackJobPalletIndicators(New FilterArguments)
    End Function

    Private Function PackJobPalletIndicators(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackJobPalletIndicator)

        Dim indicatorList As New List(Of PackJobPalletIndicator)

        Const buildSelectSql As String = FieldNames.OpenRecordSelect
        Const buildOrderBySql As String = ""

        Dim results As DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, buildSelectSql, buildOrderBySql)
            results = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each r As DataRow In results.Rows
            Dim c As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(r)
            indicatorList.Add(c)
        Next
        ' The rows are read once into an array; the IQueryable queries that array in memory, not
        ' the database.
        Return indicatorList.ToArray.AsQueryable
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a datatable of related records
    ''' </summary>
    ''' <returns>A DataTable of all related child records</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                ListAsDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strFilter As String = filterArgs.OptionalStringArgument
                Dim sLIST_SQL As String
                Dim sLIST_SQL_ORDER_BY As String
                Dim sLIST_SQL_GROUP_BY As String
                ' Only the empty string is supported. Nothing compares equal to "" in a Visual
                ' Basic Select Case, so it takes the same branch, and anything else throws
                ' NotImplementedException.
                Select Case strFilter
                    Case ""
                        sLIST_SQL = LIST_SQL
                        sLIST_SQL_ORDER_BY = LIST_SQL_ORDER_BY
                        sLIST_SQL_GROUP_BY = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim strWhere As String
                strWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sLIST_SQL, strWhere, sLIST_SQL_ORDER_BY, sLIST_SQL_GROUP_BY)
                    ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a DataTable for use with a drop down list.
    ''' </summary>
    ''' <returns>DataTable with two columns. First Displayable text second the key value</returns>
    ''' <remarks>
    '''   The max length of a dropdown list will be restricted to IComboBox.MaxListLen
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a DataTable for use with a drop down list.
    ''' </summary>
    ''' <param name="filterArgs">FilterArgs Object with filters to select from</param>
    ''' <returns>DataTable with two columns. First Displayable text second the key value</returns>
    ''' <remarks>
    '''   The max length of a dropdown list will be restricted to IComboBox.MaxListLen
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sfFETCH_LIST_FOR_COMBO_CONTROL_SQL As String
        Dim sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_ORDER_BY As String
        Dim sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_GROUP_BY As String
        Dim strFilter As String
        strFilter = filterArgs.OptionalStringArgument
        Select Case strFilter
            Case ""
                sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_GROUP_BY = ""
                sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_ORDER_BY = ""
                ' The LEFT OUTER JOIN keeps links whose pack job row is missing, with a null
                ' label, whereas FetchList uses INNER JOINs and drops such rows.
                sfFETCH_LIST_FOR_COMBO_CONTROL_SQL = "SELECT  [dbo].[PackJobPalletIndicator].PackJobPalletIndicatorId As [ID], [dbo].[PackJob].CustomLabelText AS [Pack Job]" & _
                    " FROM [dbo].[PackJobPalletIndicator] " & _
                    " LEFT OUTER JOIN [dbo].[PackJob] ON [dbo].[PackJobPalletIndicator].PackJobID = [dbo].[PackJob].PackJobID"
                sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_ORDER_BY = " ORDER BY dbo.PackJob.CustomLabelText ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        FetchListForComboControl = FetchListForComboControl(filterArgs, sfFETCH_LIST_FOR_COMBO_CONTROL_SQL, strWhere, sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_ORDER_BY, sfFETCH_LIST_FOR_COMBO_CONTROL_SQL_GROUP_BY)

    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   returns a bool whether the record to be saved is unique to the database
    ''' </summary>
    ''' <param name="datTable">Datatable to be saved</param>
    ''' <param name="row">DataRow of single record to be tested</param>
    ''' <returns>True if the record is unique</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields(-1) As String
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function


    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' List all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>
    ''' DataSet of PackJobPalletIndicator
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim buildOrderBySql As String = String.Empty
        Return FetchList(filterArgs, buildOrderBySql)
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' List all PackJobPalletIndicator By Passed Filters and sort result by the order by fields value
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>
    ''' DataSet of PackJobPalletIndicator
    ''' </returns>
    ''' <remarks>
    ''' The orderBySql sort field parameter is Ignored when DataBase is Client Sql Lite
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced with a new FilterArguments, which brings the default DeletedDate
        ' parameter with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim buildSelectSql As String
        Dim buildGroupBySql As String
        Dim strFilter As String = filterArgs.OptionalStringArgument
        Select Case strFilter
            Case ""
                ' Both parents use INNER JOINs, so a link whose pack job or pallet indicator row
                ' is missing does not appear.
                buildSelectSql = "SELECT [dbo].[PackJobPalletIndicator].PackJobPalletIndicatorId AS [ID], dbo.PackJob.PackJobID, dbo.PackJob.CustomLabelText AS [Pack Job], dbo.PalletIndicator.PalletIndicatorId, " &
                    "dbo.PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator], [dbo].[PackJobPalletIndicator].DeletedDate AS [Deleted Date], " &
                     "[dbo].[PackJobPalletIndicator].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackJobPalletIndicator] " &
                     " INNER JOIN dbo.PackJob ON [dbo].[PackJobPalletIndicator].[PackJobID] = dbo.PackJob.[PackJobID] " &
                      "INNER JOIN dbo.PalletIndicator ON [dbo].[PackJobPalletIndicator].[PalletIndicatorId] = dbo.PalletIndicator.[PalletIndicatorId]"

                buildGroupBySql = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim buildWhereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, buildSelectSql, buildWhereSql, orderBySql, buildGroupBySql)

    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Main FetchDataSet routine. Select all fields.
    ''' </summary>
    ''' <param name="fetchName">Type of data fetch Must be implemented by base class</param>
    ''' <param name="filterArgs">FilterArgs Object with filters to select from</param>
    ''' <returns>DataSet result set</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                FetchDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Dim strFilter As String = fetchName
                Select Case fetchName
                    Case Else
                        ' Every fetchName fails locally; only the remote provider serves data
                        ' sets.
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' This generic function is used so that updatePackJobPalletIndicator can communicate with the database over the web
    ''' 
    ''' </summary>
    ''' <param name="methodName"></param>
    ''' <param name="szData"></param>
    ''' <returns>boolean &amp; szData</returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        ' Every methodName is unsupported locally and returns False with errmsg
                        ' filled in.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Main FetchDataSet routine. Select all fields.
    ''' </summary>
    ''' <param name="fetchName">Type of data fetch Must be implemeted by base class</param>
    ''' <param name="dsData">DataSet Data to use in update. Usually only one datatable and one datarow will be used to perform the method.</param>
    ''' <returns>Boolean Success or failure.</returns>
    ''' <remarks>
    '''    Make sure that the dataset used is copied from the datatable of the FetchList or FetchDataset functions with the SAME internal first Table! that is a datatable of 1 row
    ''' the irrelevant columns can be removed in your code before calling this. Really makes the dataset rows behave the same way as a class property whether you are getting or setting
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.rClientTypeWebApi
                PerformGenericOperation = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' List all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <returns>
    ''' List of PackJobPalletIndicator
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function ListAsPackJobPalletIndicators() As List(Of PackJobPalletIndicator)
        ' Unlike PackJobPalletIndicators(), no FilterArguments is created here, so there is no
        ' default DeletedDate parameter from a constructor.
        Return ListAsPackJobPalletIndicators(Nothing)
    End Function

    Private Function ListAsPackJobPalletIndicators(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackJobPalletIndicator)

        Dim packJobPalletIndicators As New List(Of PackJobPalletIndicator)

        Const buildSelectSql As String = FieldNames.OpenRecordSelect
        Const buildOrderBySql As String = ""

        Dim results As DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, buildSelectSql, buildOrderBySql)
            results = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each r As DataRow In results.Rows
            Dim c As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(r)
            packJobPalletIndicators.Add(c)
        Next
        Return packJobPalletIndicators
    End Function

    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' List all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>
    ''' List of PackJobPalletIndicator
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function ListAsPackJobPalletIndicatorsWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackJobPalletIndicator)

        Dim packJobPalletIndicators As New List(Of PackJobPalletIndicator)

        Dim resultTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each r As DataRow In resultTable.Rows
            Dim c As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(r)
            packJobPalletIndicators.Add(c)
        Next
        Return packJobPalletIndicators
    End Function

    ' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    tries to load related records in the tree 
    ''' </summary>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Function PackJobPalletIndicatorsByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackJobPalletIndicator)
        ' deletedDate is a lower bound: rows whose DeletedDate is on or after it are returned. The
        ' same rule applies to every ByPackJobId, ByPalletIndicatorId and ByDeletedDate method
        ' below, including the counts.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return PackJobPalletIndicators(filterArgs)
    End Function

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   Returns a datatable of related records
    ''' </summary>
    ''' <returns>A DataTable of all related child records</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Function ListAsDataTableByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackJobPalletIndicatorsByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return ListAsPackJobPalletIndicators(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PackJobPalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return PackJobPalletIndicators(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackJobPalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return ListAsPackJobPalletIndicators(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PackJobPalletIndicatorsByDeletedDate(ByVal value As Date) As IQueryable(Of PackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackJobPalletIndicators(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackJobPalletIndicatorsByDeletedDate(ByVal value As Date) As List(Of PackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackJobPalletIndicators(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' Count all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <returns>
    ''' Integer
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function RecordCountByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' Count all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <returns>
    ''' Integer
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function RecordCountByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' Count all PackJobPalletIndicator By Passed Filters 
    ''' </summary>
    ''' <returns>
    ''' Integer
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------------------------------------
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''   This is called when the object is created in the Object Factory
    ''' </summary>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    This is called by the Object Factory to create an object of this type. used
    '''    when the object is required with no data source.
    ''' </summary>
    ''' <param name="sysArgs">SystemArguments used by the project</param>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    This is called by the Object Factory to create an object of this type. used
    '''    when the object is Part of a Transaction
    ''' </summary>
    ''' <param name="transaction">the DbTransaction used by a transaction</param>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub


    ''' ---------------------------------------------------------------------------------
    ''' <summary>
    '''    This is called by the Object Factory to create an object of this type. used
    '''    when the Object has a object dataSource rather than a dataBase datasource
    ''' </summary>
    ''' <param name="sysArgs">Argument Object passed to the Application</param>
    ''' <param name="transaction">DbTransaction Object a part of the database tranasction rather than dataset Transaction</param>
    ''' <remarks>
    '''    
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' ---------------------------------------------------------------------------------
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect

    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the assigned key so that an update targets that row.
            OldId = ID
            ' The new-record flag follows the key, where 0 means unsaved, and the deleted flag
            ' follows DeletedDate. The assigned data therefore decides whether the next save
            ' inserts or updates.
            mbIsNew = CInt(mDataRow("PackJobPalletIndicatorId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#Region " mDataTable "

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("PackJobPalletIndicatorId", GetType(Integer))
            ' 0 marks an unsaved record, and RecordData derives mbIsNew from it. -1 marks a
            ' foreign key not yet chosen, which PackJob and PalletIndicator treat as empty.
            ' CreatedDateTime has no default and stays DBNull until set.
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(PackJobPalletIndicator.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("PalletIndicatorId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

    ''' <summary>
    ''' This reads the PalletIndicatorId of each link for one pack job, with no transaction and no
    ''' ORDER BY, so the list comes back in whatever order the server returns. The filter still
    ''' includes the default DeletedDate parameter.
    ''' </summary>
    Public Shared Function LoadPackjobPalletIndicators(ByVal sysArgs As ISystemArguments, packjobId As Integer) As List(Of Integer)
        Dim packJobPalletIndicators As New PackJobPalletIndicator(sysArgs)

        Dim FilterArgs As New PackJobPalletIndicator.FilterArguments
        FilterArgs.PackJobId() = packjobId
        Dim selectSql As String = "SELECT PackJobPalletIndicator.PalletIndicatorId
                FROM dbo.PackJobPalletIndicator "
        Dim orderSql As String = ""

        Dim whereSql As String = Data.CreateWhereFromArrayList(FilterArgs)

        ' insert into your strGroupBy code for count distinct, if need be
        Dim fieldList As New List(Of Integer)
        Using dbCommand As DbCommand = Data.CreateCommand(sysArgs.Db, Nothing, FilterArgs, selectSql, whereSql, "", orderSql)

            Using reader As IDataReader = Data.ExecuteReader(sysArgs, Nothing, dbCommand)
                With reader
                    Do While .Read

                        fieldList.Add(.GetInt32(.GetOrdinal("PalletIndicatorId")))

                    Loop
                End With
            End Using

        End Using

        Return fieldList
    End Function

    ''' <summary>
    ''' Dictionary.Add raises ArgumentException if the same PalletIndicatorId is linked to the pack
    ''' job more than once.
    ''' </summary>
    Public Shared Function LoadPackjobPalletIndicatorsWithType(ByVal sysArgs As ISystemArguments, packjobId As Integer) As Dictionary(Of Integer, Integer)
        Dim packJobPalletIndicators As New PackJobPalletIndicator(sysArgs)

        Dim FilterArgs As New PackJobPalletIndicator.FilterArguments
        FilterArgs.PackJobId() = packjobId
        Dim selectSql As String = "SELECT PackJobPalletIndicator.PalletIndicatorId, PalletIndicator.PalletIndicatorTypeId
                FROM dbo.PackJobPalletIndicator INNER JOIN
                dbo.PalletIndicator On PackJobPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId"
        Dim orderSql As String = ""

        Dim whereSql As String = Data.CreateWhereFromArrayList(FilterArgs)

        ' insert into your strGroupBy code for count distinct, if need be
        Dim fieldList As New Dictionary(Of Integer, Integer)
        Using dbCommand As DbCommand = Data.CreateCommand(sysArgs.Db, Nothing, FilterArgs, selectSql, whereSql, "", orderSql)

            Using reader As IDataReader = Data.ExecuteReader(sysArgs, Nothing, dbCommand)
                With reader
                    Do While .Read
                        fieldList.Add(.GetInt32(.GetOrdinal("PalletIndicatorId")), .GetInt32(.GetOrdinal("PalletIndicatorTypeId")))

                    Loop
                End With
            End Using

        End Using

        Return fieldList
    End Function

    ''' <summary>
    ''' This replaces the whole indicator set for a pack job. Every existing link is first removed
    ''' with EnforceDelete, then one row is inserted per id in list order. Each write runs on its
    ''' own, not inside one shared transaction. A repeated id gives a repeated link, since
    ''' ValidateRecord checks only that both ids are set.
    ''' </summary>
    Public Shared Function UpdatePackjobPalletIndicators(ByVal sysArgs As ISystemArguments, packjobId As Integer, indicatorIds As List(Of Object)) As IMethodResult
        Dim ppi As New PackJobPalletIndicator(sysArgs)
        ppi.EnforceDelete = True
        Dim deleteResult As IMethodResult = ppi.DeleteRecordsByPackJobId(packjobId, False, True)
        If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return deleteResult
        End If


        ' For Each casts each item to Integer; an item that cannot be converted raises
        ' InvalidCastException.
        For Each indicatorId As Integer In indicatorIds
            ' AddNew gives a fresh row each time, so the same instance can be reused for every
            ' insert.
            ppi.AddNew()
            ppi.PackJobId = packjobId
            ppi.PalletIndicatorId = indicatorId
            Dim saveResult As IMethodResult = ppi.SaveRecord()
            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
End Class
