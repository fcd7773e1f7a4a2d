' Represents one order unit type row and carries it through loading, validation, saving, deletion,
' reactivation and listing. State lives in a single DataRow whose columns are defined in
' mDataTableInit. Properties read and write that row, and FieldNames, the SELECT strings and the
' filter keys all use the same column names. Most data operations first check the client type: WCF
' and Web API clients forward the call to DalvaVanProvider, while other clients build SQL here and
' run it through Torvovia.Core.Data. Saves and deletes depend on OldId and the row's
' ConcurTimeStamp, so a record must be opened, added or cloned before it is saved.
Imports System.Text
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Z.BulkOperations
Imports Torvovia.Interfaces
Imports DorleZa.Repositories
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.RegistryWrappers
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business object for one OrderUnitType row held in mDataRow. WCF and Web API clients go
''' through DalvaVanProvider; other clients use the local database.
''' </summary>
<DataContract()>
Public Class OrderUnitType
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IFileImportObjectValidator

    Public Const DISPLAY_FIELDNAME As String = "OrderUnitTypeCode"
    ''' <summary>
    ''' Copied into ClassNameAsWords in NewCommon, where it becomes the class name used in messages
    ''' such as the delete error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Order Unit Type"
    ''' <summary>
    ''' Used as the table part of every filter key in FilterArguments, so filters built here match
    ''' conditions only when both sides use this exact bracketed string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderUnitType]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Columns are aliased for display, so callers of ListAsDataTable see the header "Order Unit
    ''' Type Code" and not the raw column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderUnitTypeID, OrderUnitTypeCode As [Order Unit Type Code] FROM [dbo].[OrderUnitType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderUnitTypeCode"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New OrderUnitType.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions. For example, a member named "ID"
    ''' yields "OrderUnitTypeID", while "OrderUnitTypeCode" and the three other supported names map
    ''' to themselves. Any other property, even one declared on this class, raises
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                Return "OrderUnitTypeID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription, which here is just the trimmed code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from the code alone, so two records whose codes match produce the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder()
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(OrderUnitTypeCode)
            Return description.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OrderUnitTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderUnitTypeID"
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
    ''' A DBNull key reads as 0, which is the value OpenRecord and RecordData treat as "no record".
    ''' Assigning Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("OrderUnitTypeID")) Then
                Return 0
            Else
                Return mDataRow("OrderUnitTypeID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OrderUnitTypeID") = DBNull.Value
                Return
            End If
            mDataRow("OrderUnitTypeID") = value
        End Set
    End Property

    <DisplayName("Code")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderUnitType]", "OrderUnitTypeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property OrderUnitTypeCode As String
        Get
            ' CStr is applied to the raw cell. New rows get "" from the column default in
            ' mDataTableInit, so the getter works on freshly added records.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' The value is trimmed before storage, so " KG " is stored as "KG". The uniqueness
            ' check and the saved value both use the trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderUnitType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' The column default is EmptyDateValue, so rows built from this class's table always
            ' have a date to convert.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is normalised to the shared empty marker before storage, and
            ' RecordIsDeleted is derived from the result. For example, assigning Date.MinValue
            ' stores EmptyDateValue and leaves RecordIsDeleted False, while assigning any other
            ' date sets it True.
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderUnitType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A missing creation time reads as Date.MinValue rather than raising a cast error. The
            ' column has no default, so a row not created through AddNew may hold DBNull here.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[OrderUnitType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads as Nothing. For a new record the value stays Nothing, and the insert
            ' declares the timestamp parameter as output only, so nothing is sent for it.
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

    ''' <summary>
    ''' Prepares an unsaved record. mbIsNew selects the INSERT path in SaveRecordDbCommandCreate,
    ''' and OldId 0 ensures no earlier key remains for an update WHERE clause. CreatedDateTime is
    ''' filled locally, but the INSERT sends only the code and DeletedDate, so the stored creation
    ''' time comes from the database side.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but resets the key and OldId and marks the record new,
    ''' so the next SaveRecord inserts a copy rather than updating the source. ConcurTimeStamp is
    ''' left as it was, and the insert only reads it back as output.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OrderUnitTypeID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without touching the database. Any other value is converted
    ''' with CInt and checked through the Id filter, so a non-numeric value raises a cast error.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New OrderUnitType.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new row from a fresh instance's mDataTable serves as the template, so it carries the
        ' defaults set in mDataTableInit. That instance uses the same sysArgs and transaction as
        ' this one.
        Dim templateRow As DataRow = New OrderUnitType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, templateRow, OrderUnitType.FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return OrderUnitType.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 stop here with MissingMandatoryInfo and no
    ''' query is run.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingMandatoryInfo, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New OrderUnitType.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by equality on the code. The filter holds only that condition plus whatever the
    ''' FilterArguments constructor adds. ValidateRecordForImport relies on this to load a record
    ''' from an imported code.
    ''' </summary>
    Public Function OpenRecordByOrderUnitTypeCode(ByVal orderUnitTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New OrderUnitType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OrderUnitTypeCode("=") = orderUnitTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForOrderUnitTypeCode(ByVal orderUnitTypeCode As String) As Boolean
        Dim filterArgs As New OrderUnitType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OrderUnitTypeCode("=") = orderUnitTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The local path validates, checks code uniqueness and the timestamp, then writes, audits
    ''' and broadcasts. The remote path hands the whole object to DalvaVanProvider and runs none
    ''' of the local validation. It reports Good or BadData, with the provider's error message.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Add or Edit is decided before the save because mbIsNew is cleared once the write
        ' succeeds. The same value is later used for the audit and the broadcast.
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit
        End If
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New Torvovia.Core.MethodResult()
                ' The provider writes its failure text straight into the result's ErrorMessage.
                ' Its success or failure maps to Good or BadData, and the local validation, audit
                ' and AcceptChanges below do not run on this path.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Else
                    providerResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData
                End If
                Return providerResult
            Case Else
                ' Cleared on every local attempt so that only a concurrency miss on this attempt
                ' leaves it set.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Database checks append to the same list as the field checks, so one result
                ' reports an empty code, a duplicate code and a stale timestamp together.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                End If

                Try
                    Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' An update whose WHERE no longer matches because the stored timestamp moved
                    ' affects 0 rows. That is reported as ConcurrencyError with ReOpenRequired
                    ' set, and the row keeps its pending changes.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' For inserts, the new identity comes back through the ReturnId output
                        ' parameter, which the INSERT batch fills from SCOPE_IDENTITY().
                        mDataRow("OrderUnitTypeID") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The fresh timestamp read back by the batch is stored. Without it, the
                        ' next update's WHERE would compare against the old value and report a
                        ' concurrency error.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the row still holds its original
                    ' and current versions.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' OldId now follows the saved key, so a later update targets this row. For
                    ' example, after an insert that returns 12, OldId becomes 12 and the next
                    ' UPDATE uses WHERE OrderUnitTypeID = 12.
                    OldId = ID
                    mbIsNew = False
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Catch ex As Exception
                    ' Any failure during the write, including a failed cast of the returned id,
                    ' becomes an error result. The row keeps its changes and mbIsNew is left
                    ' unchanged.
                    result = New Torvovia.Core.MethodResult("Error Saving Order Unit Type", ex)
                End Try
                Return result
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As OrderUnitType.FilterArguments

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New Torvovia.Core.MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Else
                    providerResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData
                End If
                ' Remote clients delegate the whole checked-list save to DalvaVanProvider.
                Return providerResult
            Case Else
                ' CInt(parentId) runs before either loop, so a non-numeric parent id raises here
                ' even when both arrays are empty.
                Dim parentKey As Integer = CInt(parentId)
                filterArgs = New OrderUnitType.FilterArguments()
                With filterArgs
                    ' When RecordExists reports no row, a blank record is added and saved without
                    ' broadcasting. The first save that is not Good is returned at once, and later
                    ' values are not processed.
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim checkedKey As Integer = CInt(checkedValues(index))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim saveResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked key that still exists is removed through
                    ' DeleteRecordsByFilterArguments with EnforceDelete switched on. EnforceDelete
                    ' stays True on this instance after the loop. The first failed delete ends the
                    ' method with that result.
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedKey As Integer = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        .Id = unCheckedKey
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim deleteResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim command As DbCommand
        ' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)
        Return command
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder()
        sql.Append("INSERT INTO [dbo].[OrderUnitType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @OrderUnitTypeCode")
        sql.Append(", @DeletedDate")
        ' The batch inserts and then reads back the new identity and its database-assigned
        ' timestamp into the two output parameters in one round trip.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderUnitType] WHERE OrderUnitTypeID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder()
        sql.Append("UPDATE [dbo].[OrderUnitType] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause pairs the
        ' original key with the timestamp the record was loaded with.
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE OrderUnitTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement returns the current timestamp, and it runs even when the UPDATE
        ' matched nothing. SaveRecord checks the affected-row count first, so in that case the
        ' returned value is never stored.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderUnitType] WHERE OrderUnitTypeID=@WhereId")
        Dim command As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId is bound to OldId and not ID, so an update finds the row by the key it was
        ' loaded with even if ID has since been assigned.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return command
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OrderUnitTypeCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through the SqlClient collection directly, so this cast
        ' requires the Database to produce SqlCommand objects.
        Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp is only read back. On update it carries the loaded value
            ' into the WHERE comparison and returns the new value afterwards.
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness of the code is checked here. Length and database uniqueness are handled by
    ''' the StringLength attribute and ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(OrderUnitTypeCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' The duplicate search excludes the record's own key. A new record has ID 0, so any existing
    ''' row with the same code counts as a duplicate. A saved record with ID 5 is compared only
    ''' against rows whose ID is not 5.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs As New OrderUnitType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .OrderUnitTypeCode("=") = OrderUnitTypeCode
            .Id("<>") = CInt(ID)
        End With
        ' The error text points to deleted rows because a soft-deleted record can still hold the
        ' code being saved.
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the timestamp held in the row against the stored row found by OldId. The base
    ''' overload that takes the filter does the lookup.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New OrderUnitType.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' The remote path hands the delete to DalvaVanProvider, along with EnforceDelete. The local
    ''' path loads the record, runs DeleteRecordOK with warnings ignored, then DeleteChildren,
    ''' then the delete command, then the audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Object.Equals is used against an Integer 0, so only a boxed Integer zero stops the call
        ' here. Other values reach CInt further down.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingMandatoryInfo, "Unable to delete " & ClassNameAsWords & " & record where OrderUnitTypeID has not been specified.")
        End If

        Dim result As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                result = New Torvovia.Core.MethodResult()
                ' EnforceDelete is passed to the provider, so a hard delete requested on this
                ' instance also applies remotely.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData
                End If
                Return result
            Case Else
                Try
                    ' The record is loaded into this instance first. This gives DeletedDate and
                    ' the audit the row being removed, and a failed open ends the delete with that
                    ' result.
                    result = OpenRecord(value)
                    ' When the opened row's DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, Good is returned and nothing is removed. Any other
                    ' Good open falls through to the checks below.
                    If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                    End If
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                        Return result
                    End If
                    ' Warnings are always ignored on this path, whatever the caller passed. The
                    ' caller's ignoreWarnings still reaches DeleteChildren.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                        Return result
                    End If
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                        Return result
                    End If
                    Dim filterArgs As New OrderUnitType.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The filter holds only the Id after ClearFilterParameters. How
                    ' CreateDeleteDbCommand uses EnforceDelete is decided in the base class.
                    Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using
                    ' The affected-row count is not checked, so the flag, audit and broadcast
                    ' follow even if the command removed nothing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                Catch ex As Exception
                    ' A SqlException with this Number gets the foreign-key message from
                    ' CoreApplication. Any other exception returns its own message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Order Unit Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Remote clients ask DalvaVanProvider whether the delete may go ahead, and its error and
    ''' warning messages come back in the result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The result starts as MissingMandatoryInfo, so local branches that return it without
        ' changing Result report that status.
        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingMandatoryInfo)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                Else
                    ' A refusal from the provider is reported as MissingMandatoryInfo rather than
                    ' BadData, unlike the remote save and delete paths.
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingMandatoryInfo
                End If
                Return result
            Case Else
                Dim className As String = ClassNameAsWords
                ' Locally there are no rule checks. An error message, if present, wins, then
                ' ignoreWarnings gives Good, then a warning returns the result as it stands, and
                ' otherwise the result becomes Good. DeleteRecord always passes True for
                ' ignoreWarnings.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' A fresh instance built from mSysArgs alone is handed to the base method as the worker
        ' object.
        Return DeleteRecordsByIds(New OrderUnitType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New OrderUnitType.FilterArguments()
        ' A new filter holds only what the FilterArguments constructor adds. Broadcasting is off
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so this always returns Good and DeleteRecord moves
    ''' straight on to the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Order Unit Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As OrderUnitType.FilterArguments
        Dim filterArgs As New OrderUnitType.FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' The string literal has a non-zero length, so the body always runs. A separate instance does
    ''' the work, which leaves this instance's row untouched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim record As New OrderUnitType(mSysArgs, mDbTransaction)
            Dim result As Torvovia.Interfaces.IMethodResult = record.OpenRecord(value)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' One minute is taken off the recorded deletion time before it is cleared. For
            ' example, a row deleted at 10:30 passes 10:29 to ReActivateChildRecords. The value is
            ' captured before DeletedDate is reset, which would otherwise lose it.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The parameterless save goes through the base class. A failed open or save throws
            ' ApplicationException with the result's message instead of returning a result.
            result = record.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' No child records are reactivated for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    Public Function OrderUnitTypes() As IQueryable(Of OrderUnitType)
        Return OrderUnitTypes(New OrderUnitType.FilterArguments())
    End Function

    ''' <summary>
    ''' Each row becomes its own instance sharing this object's sysArgs and transaction. AsQueryable
    ''' over an in-memory array means later LINQ operators run in memory and not as SQL.
    ''' </summary>
    Private Function OrderUnitTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of OrderUnitType)
        Dim items As New List(Of OrderUnitType)
        Dim table As DataTable
        Dim item As OrderUnitType
        Dim sql As String = "SELECT  OrderUnitTypeID, OrderUnitTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderUnitType]"
        Dim whereSql As String = String.Empty
        ' An empty WHERE string is passed together with the filter, and CreateCommand decides from
        ' filterArgs what conditions to apply.
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each row As DataRow In table.Rows
            item = New OrderUnitType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next
        Return items.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New OrderUnitType.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim table As DataTable
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case mSysArgs.ClientType
            ' Remote clients get the provider's table, and the OptionalStringArgument check below
            ' does not apply to them.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                table = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported locally. Any other value
                ' throws SystemException before any SQL is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using
        End Select
        Return table
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New OrderUnitType.FilterArguments())
    End Function

    ''' <summary>
    ''' Unlike the other list methods, this one has no remote branch and always queries locally.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                ' orderBySql is set empty and then replaced two lines down, so the list is always
                ' sorted by code.
                orderBySql = ""
                sql = "SELECT  [dbo].[OrderUnitType].OrderUnitTypeID As [ID], [dbo].[OrderUnitType].OrderUnitTypeCode AS [Code] FROM [dbo].[OrderUnitType]"
                orderBySql = " ORDER BY [dbo].[OrderUnitType].OrderUnitTypeCode ASC"
                If filterArgs Is Nothing Then
                    filterArgs = New OrderUnitType.FilterArguments()
                End If
                ' The Id conditions are set on the caller's filter object, which keeps them
                ' afterwards. With "> -1" the Na row (-1) falls outside the list.
                CType(filterArgs, OrderUnitType.FilterArguments).Id(">") = -1
                If Not Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching Then
                    ' When order-line despatching is disabled in the registry, ID 4, which matches
                    ' MixCount in OrderUnitTypeIndex, is left out as well.
                    CType(filterArgs, OrderUnitType.FilterArguments).Id("<>") = 4
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Uniqueness is tested only on the code column, after GetMappedFieldNames translates it to the
    ''' column name used in datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {DISPLAY_FIELDNAME}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' An empty ORDER BY string is passed, so row order is left to the query and base method.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a default one before OptionalStringArgument is read.
        If filterArgs Is Nothing Then
            filterArgs = New OrderUnitType.FilterArguments()
        End If
        Dim sql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Columns are aliased to display headers such as [Deleted Date], which differ from
                ' the raw column names used by ListAsOrderUnitTypes.
                sql = "SELECT [dbo].[OrderUnitType].OrderUnitTypeID AS [ID], [dbo].[OrderUnitType].OrderUnitTypeCode AS [Code], [dbo].[OrderUnitType].DeletedDate AS [Deleted Date], [dbo].[OrderUnitType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OrderUnitType] "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No local fetch names are defined, so every fetchName throws SystemException for
                ' non-remote clients.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No local operations are defined, so every methodName returns False with an
                ' explanatory errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WcfClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As in the string overload, every fetchName returns False locally with errMsg
                ' filled in.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsOrderUnitTypes() As List(Of OrderUnitType)
        ' Passes Nothing as the filter, so the query carries only what CreateCommand does with no
        ' filter.
        Return ListAsOrderUnitTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same as OrderUnitTypes but returns a List, so callers can add, remove or sort items in
    ''' memory.
    ''' </summary>
    Private Function ListAsOrderUnitTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of OrderUnitType)
        Dim items As New List(Of OrderUnitType)
        Dim table As DataTable
        Dim item As OrderUnitType
        Dim sql As String = "SELECT  OrderUnitTypeID, OrderUnitTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderUnitType]"
        Dim whereSql As String = String.Empty
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each row As DataRow In table.Rows
            item = New OrderUnitType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next
        Return items
    End Function

    Public Function OrderUnitTypesByDeletedDate(ByVal value As Date) As IQueryable(Of OrderUnitType)
        Dim filterArgs As New OrderUnitType.FilterArguments()
        ' Selects records whose DeletedDate is on or after value, using the same FilterArguments
        ' and the same default DeletedDate parameter as the other ByDeletedDate helpers.
        filterArgs.DeletedDate(">=") = value
        Return OrderUnitTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New OrderUnitType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        ' Goes through ListAsDataTable, so remote clients send this filter to DalvaVanProvider.
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderUnitTypesByDeletedDate(ByVal value As Date) As List(Of OrderUnitType)
        Dim filterArgs As New OrderUnitType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrderUnitTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New OrderUnitType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        ' Goes through FetchListForComboControl, which adds its Id conditions to this filter as
        ' well.
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New OrderUnitType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        ' RecordCount comes from the base class and counts rows matching the filter.
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Leaves all initialisation to the base class's parameterless constructor.
    ''' </summary>
    Public Sub New()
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
        ' The base setup runs first so that the name and the UsesDeletedDate setting assigned here
        ' are not replaced by base defaults.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same columns in the same order as FieldNames.OpenRecordSelect and
        ' mDataTableInit.
        Return "SELECT  OrderUnitTypeID, OrderUnitTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderUnitType]"
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A row is created first when none exists, so RecordData can be assigned to an
                ' instance that was never opened or added.
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' State is rebuilt from the assigned data. For example, a dictionary with
            ' OrderUnitTypeID 7 sets OldId to 7 and mbIsNew to False, so the next save updates row
            ' 7, while ID 0 makes the next save insert.
            OldId = ID
            mbIsNew = CInt(mDataRow("OrderUnitTypeID")) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Column order and defaults here set the shape every row of this class has. New rows get
        ' ID 0, an empty code and EmptyDateValue as DeletedDate without further setup.
        mDataTable = New DataTable()
        With mDataTable
            Dim column As New DataColumn("OrderUnitTypeID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            ' CreatedDateTime has no default, which is why its getter handles DBNull.
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

#Region "IMPORT VALIDATION"
    ''' <summary>
    ''' Validates an imported code and, on success, leaves this instance holding the matching
    ''' record. ValidateObjectCode decides whether the code is missing, and only
    ''' MissingMandatoryInfo gets the custom message.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As Torvovia.Interfaces.IMethodResult Implements DorleZa.Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Dim result As Torvovia.Interfaces.IMethodResult

        Try
            result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If (result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingMandatoryInfo) Then
                result.ErrorMessage = "Order Unit Type is required"
                Return result
            End If

            ' A code that cannot be opened is raised as an exception so that the catch below turns
            ' it into BadData with the code in the text. For example, an unknown code X1 gives a
            ' message starting "Error opening order unit type X1."
            Dim openResult As Torvovia.Interfaces.IMethodResult = Me.OpenRecordByOrderUnitTypeCode(code)
            If (openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Good) Then
                Throw New Exception(openResult.ErrorMessage)
            End If
            openResult = Nothing

            ' The returned result is the one from ValidateObjectCode, not the open result.
            Return result
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData,
                                                  String.Format("Error opening order unit type {0}. {1}", code, ex.Message))
        End Try

    End Function
#End Region

#Region "  Custom Code "
#End Region

#Region " Filter Arguments  "
    ''' <summary>
    ''' Each property reads or sets one condition keyed by TABLE_NAME and a column name. The
    ''' optional operator chooses the comparison, so Id("&lt;&gt;") = 5 adds a not-equal condition
    ''' where plain Id = 5 adds an equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Fields  "
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(OrderUnitType.TABLE_NAME, FieldNames.OrderUnitTypeId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderUnitType.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads return "" when the code has no condition set, and ConcurTimeStamp returns
                ' Nothing in that case.
                Return GetFilterValue(Of String)(OrderUnitType.TABLE_NAME, OrderUnitType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(OrderUnitType.TABLE_NAME, OrderUnitType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderUnitType.TABLE_NAME, FieldNames.DeletedDate)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderUnitType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through the base SetDateRange.
        ''' CreatedDateTimeRangeSet below does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderUnitType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(OrderUnitType.TABLE_NAME, FieldNames.CreatedDateTime)
            End Get
            Set(ByVal value As Date)
                SetFilter(OrderUnitType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(OrderUnitType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(OrderUnitType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(OrderUnitType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

#Region " New  "
        Public Sub New()
            ' Every new filter starts with the base default DeletedDate condition. This affects
            ' all queries, existence checks and deletes built from FilterArguments here.
            AddDefaultDeletedDateParameter(OrderUnitType.TABLE_NAME, "DeletedDate")
        End Sub
#End Region

    End Class
#End Region

#Region " FieldNames "
    Public Class FieldNames
        ''' <summary>
        ''' Id and OrderUnitTypeId hold the same column name. FilterArguments uses OrderUnitTypeId.
        ''' </summary>
        Public Const Id As String = "OrderUnitTypeID"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String =
            "SELECT  OrderUnitTypeID, OrderUnitTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderUnitType]"

        ''' <summary>
        ''' The order matches mDataTableInit and the SELECT strings. InitDataRow and GetFieldNames
        ''' both take their column list from here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
            FieldNames.OrderUnitTypeId,
            FieldNames.OrderUnitTypeCode,
            FieldNames.DeletedDate,
            FieldNames.CreatedDateTime,
            FieldNames.ConcurTimeStamp
            }
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Box and Trays share 3 with Pack, and Pallet takes its value from the shared DorleZaConstants
    ''' enum. The values 4 and -1 are the ones the combo list filters on.
    ''' </summary>
    Public Enum OrderUnitTypeIndex As Integer
        Undefined = 0
        Na = -1
        Kg = 1
        Count = 2
        Pack = 3
        MixCount = 4
        Box = Pack
        Trays = Pack
        Pallet = DorleZa.Interfaces.DorleZaConstants.OrderUnitTypeIndex.Pallets
        Both = 13 ' value not given by any caller
        TrayOrUnit = 14 ' value not given by any caller
    End Enum
End Class
