Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Text
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one row of [dbo].[ProductExternalMapping], held in mDataRow. OpenMobile and
''' WinForm clients send saves, deletes, lists, fetches and generic operations through
''' DalvaVanProvider. Other client types run the SQL in this class directly.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class ProductExternalMapping
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This one constant serves as the column name, the SQL parameter name, the filter key and the
    ''' display field. Changing it changes all four together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ExternalMappingCode"

    Public Const ClassNameToText As String = "Product External Mapping"

    Public Const TABLE_NAME As String = "[dbo].[ProductExternalMapping]"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions. Any property without a Case here
    ''' throws NotSupportedException when used in a filter, so each new filterable property needs a
    ''' line added.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ProductExternalMappingId"
            Case "ExternalMappingCode" : Return DISPLAY_FIELDNAME
            Case "ProductId" : Return "ProductId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        End Select
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim StringBuilder As New System.Text.StringBuilder
            ' The builder is empty at this point, so no separator is written and the description
            ' is just ExternalMappingCode.
            If StringBuilder.Length > 0 Then StringBuilder.Append(", ")
            StringBuilder.Append(ExternalMappingCode)
            Return StringBuilder.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductExternalMappingId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductExternalMappingId"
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

    Private _Product As Product
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ExternalMappingCode"

    ''' <summary>
    ''' The INNER JOIN drops any mapping whose ProductId has no matching Product row. ProductId is
    ''' qualified with the table name because both tables have that column.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductExternalMappingId, ExternalMappingCode  As [External Mapping Code], [dbo].[ProductExternalMapping].ProductId FROM [dbo].[ProductExternalMapping] INNER JOIN [dbo].[Product] ON [dbo].[ProductExternalMapping].ProductId = [dbo].[Product].ProductId"

#Region "Properties"
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads back as 0, which the rest of the class treats as "not saved".
            If IsDBNull(mDataRow("ProductExternalMappingId")) Then
                Return 0
            Else
                Return mDataRow("ProductExternalMappingId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductExternalMappingId") = DBNull.Value
            Else
                mDataRow("ProductExternalMappingId") = Value
            End If
        End Set
    End Property


    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), DisplayName("External Mapping Code"), StringLength(50), Required(ErrorMessage:="External Mapping Code is required")> _
    Public Property ExternalMappingCode() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trim drops leading and trailing spaces before storing. A Nothing value becomes an
            ' empty string, which then fails both the Required rule and ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "ProductId"), DisplayName("Product"), Required(ErrorMessage:="Product is required") _
    , UIHint("DDLProducts"), RadListFilter(True, 0)> _
    Public Property ProductId() As Integer
        Get
            Return CType(mDataRow("ProductId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductId") = Value
        End Set
    End Property

    Public ReadOnly Property Product() As Product
        Get
            '-----------------------------------------
            'Return business object propery of related Product record, creating object as required
            '-----------------------------------------
            If _Product Is Nothing Then
                _Product = New Product(mSysArgs, mDbTransaction)
                _Product.AddNew()
            End If
            With _Product
                ' The cached Product is reopened whenever ProductId no longer matches its ID. A
                ' ProductId of -1, the column default, gives a blank new Product instead of a
                ' database lookup.
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim oMethRes As IMethodResult = .OpenRecord(ProductId)
                        If oMethRes.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access starts over.
                            ' The With block keeps its own reference, so .ClassNameAsWords still
                            ' reads the instance that failed to open.
                            _Product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _Product
        End Get
    End Property


    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' A DateTime left as Nothing is DateTime.MinValue. It is stored as EmptyDateValue, and
            ' any other date marks the record as deleted. RecordIsDeleted is therefore always kept
            ' in step with the value written here.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property


    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' Returning Nothing from a DateTime property gives DateTime.MinValue when there is
                ' no stored value.
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get

    End Property


    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ' A record that has never been saved holds no timestamp, and Nothing is returned.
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

#Region "Overrides of Protected SubsNFunctions"
    ''' <summary>AddNew: reset class ready for a new Record to be entered</summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub AddNew()
        '-----------------------------------------
        'Reset class ready to receive user input for a new ProductExternalMapping record
        '-----------------------------------------
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' A fresh row takes the column defaults from mDataTableInit: id 0, empty code, ProductId
        ' -1, EmptyDateValue and no timestamp. With no timestamp, the next save inserts with an
        ' output-only timestamp.
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set from the local clock. The INSERT column list does not include
        ' this column, so this value is not what the insert writes.
        mDataRow("CreatedDateTime") = Date.Now

        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub


    ''' <summary>Clone this object and prepare to save it as the new object</summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Clone()
        '-----------------------------------------
        'Existing object being used to create a new record
        '-----------------------------------------
        mbIsNew = True
        OldId = 0
        ' Only the id is reset. Every other field, including ConcurTimeStamp, is kept, and mbIsNew
        ' makes the next save an INSERT.
        mDataRow("ProductExternalMappingId") = 0
    End Sub

    ''' <summary>RecordExists: return true if record that matches FilterArguments exists in DB table</summary>
    ''' <returns>True if record exists</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id returns False without querying.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>InitDataRow: Initialise DataRow using first entry in DB table</summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row that has this table's columns and defaults, used as
        ' the empty template.
        Dim datRowEmpty As DataRow = (New ProductExternalMapping(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, datRowEmpty, FieldNames.ToArray)
    End Sub

    ''' <summary>GetIdByCode: Return Integer ProductExternalMappingId that matches unique routing Code passed in</summary>
    ''' <returns>Integer ID of record - Zero indicates not found</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>GetFieldNames: Return string array containing column names</summary>
    ''' <returns>String() - Database column names for fetch select list</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>OpenRecordByPrimaryKey: Initialise class with specified ProductExternalMappingId.</summary>
    ''' <remarks>Returns True if Id entry successfully loaded, else False</remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CType throws for a value that is not numeric. Zero is rejected before any query is
        ' built.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByExternalMappingCode(ByVal externalMappingCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ExternalMappingCode = externalMappingCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForExternalMappingCode(ByVal externalMappingCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ExternalMappingCode = externalMappingCode
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>SaveRecord: Save ProductExternalMapping record</summary>
    ''' <returns>True if Successfull</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <param name="broadCastEvents">Allow SaveEvent / AsyncSave event to be raised</param>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim oMethRes As IMethodResult = New MethodResult()
        Dim SoftAction As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            SoftAction = IObjectEvents.zalbeRexAction.Add
        Else
            SoftAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' OpenMobile and WinForm clients hand the whole save to DalvaVanProvider and return. On
        ' that path, ValidateRecord, the timestamp check and the audit below are not run by this
        ' code. Broadcast only happens when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(SoftAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                Return result
        End Select

        ' This is cleared before each local save so that a Concurrency result from an earlier
        ' attempt does not survive into this one.
        ReOpenRequired = False

        ' test unique fields 
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' The timestamp is checked against the database before any write. A stale record is
        ' reported here as a ConcurTimeStamp validation error, and the UPDATE is never sent.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)

            ' check for no updates
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            ' go ahead and update
        Else
            Try
                Dim command As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero rows affected means the id/timestamp pair in the WHERE no longer matches.
                ' ReOpenRequired tells the caller to reload the record before trying again. The
                ' object stays in its unsaved state.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, command) = 0 Then
                    ReOpenRequired = True   ' concurrency
                    Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                End If

                ' Set ID of new object if is an insert
                If mbIsNew Then
                    ' The new id is read back only for inserts. For updates, ReturnId just echoes
                    ' @WhereId.
                    mDataRow("ProductExternalMappingId") = CType(mDb.GetParameterValue(command, "ReturnId"), Integer)
                End If

                ' Save Concurrency Timestamp
                If "ConcurTimeStamp".Length > 0 Then
                    ' Storing the returned timestamp is what lets a second save from the same
                    ' object pass the WHERE match. Skip it and the next update always fails with
                    ' Concurrency.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(command, "ConcurTimeStamp")
                End If

                ' Save Audit Record if Required
                SaveRecordAudit(SoftAction)

                ' Accept Changes
                mDataRow.AcceptChanges()

                ' Notify other users that save has occured
                If broadCastEvents Then Broadcast(SoftAction, ID)

                ' After a successful save, OldId takes the current id, so later updates and
                ' timestamp checks target this row. mbIsNew is cleared so the next save builds an
                ' UPDATE.
                OldId = ID
                mbIsNew = False
                oMethRes.Result = IMethodResult.MethodResultStatus.Success
            Catch ee As Exception
                ' Any exception during the write, read-back or audit ends up here. mbIsNew and
                ' OldId are only changed after all of those steps succeed, so a failed insert can
                ' be retried as an insert.
                oMethRes = New MethodResult("Error Saving Product External Mapping", ee)
            End Try
        End If
        Return oMethRes
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, _
                                                  checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                result = res
            Case Else
                '-----------------------------------------
                'Iterate through checkedValues to add missing links (AddNew if link between parentId and checkedValues(i) does not exist)
                'Iterate through unCheckedValues to delete links (OpenRecord if link between parentId and unCheckedValues(i) exist; if so delete)
                '-----------------------------------------
                Dim parentIdInd As Integer = CType(parentId, Integer)
                Dim existsFilterARgs As New ProductExternalMapping.FilterArguments
                With existsFilterARgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()

                        If RecordExists(existsFilterARgs) = False Then     ' link not found
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                ' The loop stops at the first failed save. Links saved before it
                                ' in this loop are not undone here.
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = unCheckedValue

                        If RecordExists(existsFilterARgs) Then     ' link found - so delete it
                            EnforceDelete = True        ' ensure record actually deleted
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(existsFilterARgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
        Return result
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The command is picked from mbIsNew, while the timestamp direction below follows
        ' bIsInsert. SaveRecord passes mbIsNew for both, and any other caller must keep them
        ' equal. Otherwise an update runs with an output-only timestamp, or an insert runs with an
        ' input one.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim SQLText As New System.Text.StringBuilder
        SQLText.Append("INSERT INTO [dbo].[ProductExternalMapping](")
        SQLText.Append(DISPLAY_FIELDNAME)
        SQLText.Append(", ProductId")
        SQLText.Append(", DeletedDate")
        SQLText.Append(") VALUES(")
        SQLText.Append(" @ExternalMappingCode")
        SQLText.Append(", @ProductId")
        SQLText.Append(", @DeletedDate")
        ' The same batch reads SCOPE_IDENTITY() and the new row's ConcurTimeStamp into the
        ' @ReturnId and @ConcurTimeStamp output parameters. SaveRecord relies on both: without the
        ' id the object cannot be reopened or updated, and without the timestamp its first update
        ' would match no row.
        SQLText.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductExternalMapping] WHERE ProductExternalMappingId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(SQLText.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim SQLText As New System.Text.StringBuilder
        SQLText.Append("UPDATE [dbo].[ProductExternalMapping] SET ")
        SQLText.Append(SaveRecordUpdateSQLGet())
        ' The WHERE clause matches on both the id and the ConcurTimeStamp that was loaded. If
        ' another user has saved the row since then, no row is updated, ExecuteNonQuery returns 0,
        ' and SaveRecord reports Concurrency instead of overwriting their change. The trailing
        ' SELECT then reads back the new timestamp so the next update can match it.
        SQLText.Append(" WHERE ProductExternalMappingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQLText.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductExternalMapping] WHERE ProductExternalMappingId=@WhereId")

        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(SQLText.ToString)
        ' WhereId comes from OldId, not ID. OldId is the id the row was opened, loaded or last
        ' saved under. Changing ID in mDataRow alone does not move the update to a different row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter name comes from DISPLAY_FIELDNAME, which is what makes it match
        ' @ExternalMappingCode in the INSERT text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ExternalMappingCode)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


        ' This parameter is added straight to the SqlCommand, so the Database passed in must
        ' produce SqlClient commands. It is Output on insert because the row has no timestamp yet.
        ' It is InputOutput on update: the current value feeds the WHERE match and the refreshed
        ' value comes back in the same parameter.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                .Value = ConcurTimeStamp
            End If
        End With

        ' ReturnId is an output on both paths. The insert fills it from SCOPE_IDENTITY() and the
        ' update from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region " Validation and Error Logging "

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' perform unique tests
        If String.IsNullOrEmpty(ExternalMappingCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "External Mapping Code must be specified."))
        End If
        If ProductId = 0 OrElse ProductId = -1 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' With class fully populated, perform uniqueness checks and add to ErrorData if exists
    ''' </summary>
    ''' <param name="errors">Error collection that properties can be added to</param>
    ''' <remarks>
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Prevent Dirty Data Overwite
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the database check in the Else branch always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The check uses OldId with the held timestamp. A new record has OldId 0 and no
                ' timestamp.
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region "Standard DeleteMethods"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) only matches a boxed Integer zero. A zero of another numeric type, such as
        ' Long, passes this check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to delete " & ClassNameAsWords & " & record where ProductExternalMappingId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderFail
                End If
                Return result
        End Select
        Try
            ' OpenRecord reloads the row, so DeletedDate below holds the stored value rather than
            ' whatever this instance held before. A row whose DeletedDate is already earlier than
            ' the server date counts as hidden and returns Success without deleting, unless
            ' EnforceDelete is set. The server date is used rather than the client clock.
            Dim methRes As IMethodResult = OpenRecord(value)

            ' Ensure record is not hidden
            If methRes.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methRes
            End If

            'Test if record can be deleted
            methRes = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called here with ignoreWarnings True, whatever was passed in, so
            ' warnings never stop this path. Only errors do.
            If methRes.Result <> IMethodResult.MethodResultStatus.Success Then Return methRes

            ' delete child records first
            methRes = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If methRes.Result <> IMethodResult.MethodResultStatus.Success Then Return methRes

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            ' delete record
            Using command As DbCommand = CreateDeleteDbCommand(filterArgs)
                ' The affected row count is not inspected. After this statement the record is
                ' flagged deleted and the audit is written either way.
                ExecuteNonQuery(mSysArgs, mDbTransaction, command)
            End Using

            ' set flags
            RecordIsDeleted = True

            ' Save Audit Record if Required
            DeleteRecordAudit()

            ' notify other users via async event
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Product External Mapping' Record: " & ex.Message, ex)
            End If
        End Try
    End Function


    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as ValidationFailed with empty messages. On the local path nothing
        ' fills ErrorMessage or WarningMessage, so execution always reaches the Success at the
        ' end.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return result
        End Select
        Dim objClassName As String = ClassNameAsWords

        'Return failure if any part of record already contains Error
        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        ' Returning here skips the warning check, so warnings only block when ignoreWarnings is
        ' False.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        'Return failure if any part of record already contains Warnings
        If Len(result.WarningMessage) > 0 Then Return result
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductExternalMapping(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>DeleteAllRecords: Delete all Records if DeleteRecord possible for each record</summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        '-----------------------------------------
        'Delete all ProductExternalMapping records
        '-----------------------------------------

        Dim filterArgs As New FilterArguments
        ' A new FilterArguments carries the default DeletedDate parameter from its constructor.
        ' "All" therefore means every row that default lets through.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>DeleteChildren: Default Method for deleting children - Override if necessary</summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' This table has no child tables handled here, so this always returns Success.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product External Mapping", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' EnforceDelete clears the filter parameters, including the default DeletedDate parameter
        ' added by the FilterArguments constructor. Without it, that default stays part of the
        ' delete filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        '-----------------------------------------
        'ReActivate Object with ID = value
        ' - Set DeletedDate to 1 minute before passed value
        ' - call ReActivateChildRecords to reset DeletedDate for child records
        '-----------------------------------------
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim res As IMethodResult
        ' A separate instance is opened and saved, so this object's own row, id and timestamp are
        ' left untouched. The save goes through the normal timestamp check against the freshly
        ' loaded row. A failed open or save throws InvalidOperationException rather than returning
        ' a result.
        Dim objThis As New ProductExternalMapping(mSysArgs, mDbTransaction)
        res = objThis.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(res.ErrorMessage)
        ' The child reactivation date is one minute before the stored DeletedDate. For example, a
        ' record deleted at 10:30 gives 10:29. The value is read before DeletedDate is cleared on
        ' the next line.
        Dim originalDeletedDate As DateTime = objThis.DeletedDate.AddMinutes(-1)
        With objThis
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The save runs against the timestamp just loaded by OpenRecord, so a concurrent
            ' change between open and save still shows up as a failure.
            res = .SaveRecord()
            If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(res.ErrorMessage)
        End With
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        '-----------------------------------------
        'Check for Tables that have a Foreign Key back to ProductExternalMapping record, ReActivating those records matching Deleted data is equal to passed originalDeletedDate
        '-----------------------------------------

    End Sub

#End Region

#Region "List Methods"

    ''' <summary>ListByFilterArguments: Return List of ProductExternalMapping objects according to the filter arguments passed in</summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of ProductExternalMapping)

        Dim datSet As DataTable
        Dim mapping As ProductExternalMapping
        Dim mappingList As New List(Of ProductExternalMapping)

        '-----------------------------------------
        'Return business object collection property of all ProductExternalMapping records
        '-----------------------------------------

        Const SQLSelect As String = "SELECT  ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductExternalMapping]"
        Const OrderBy As String = ""
        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, OrderBy)
            datSet = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each datRow As DataRow In datSet.Rows
            mapping = New ProductExternalMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(datRow)
            mappingList.Add(mapping)
        Next

        Return mappingList
    End Function

    Public Function ProductExternalMappings() As IQueryable(Of ProductExternalMapping)
        ' Passing a new FilterArguments applies its default DeletedDate parameter.
        Return ProductExternalMappings(New FilterArguments)
    End Function

    Private Function ProductExternalMappings(filterArgs As IFilterArguments) As IQueryable(Of ProductExternalMapping)
        Dim datSet As DataTable
        Dim mapping As ProductExternalMapping
        Dim mappingList As New List(Of ProductExternalMapping)

        '-----------------------------------------
        'Return business object collection property of all ProductExternalMapping records
        '-----------------------------------------

        Const SQLSelect As String = "SELECT  ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductExternalMapping]"
        Const OrderBy As String = ""
        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, OrderBy)
            datSet = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each datRow As DataRow In datSet.Rows
            mapping = New ProductExternalMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(datRow)
            mappingList.Add(mapping)
        Next

        ' Rows are loaded into memory first. Query operators applied to the returned IQueryable
        ' run in memory, not in SQL.
        Return mappingList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>ListAsDataTable: return DataTable matching rows found by CreateCommand and filterArgs</summary>
    ''' <remarks>Can be used as the basis of DropDown Lists</remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        '-----------------------------------------
        'Return DataTable containing List of all ProductExternalMapping records according to filterargs and SortOrder criteria
        '-----------------------------------------

        Select Case mSysArgs.ClientType
            ' For remote client types the provider result is returned as is, and the SQL below is
            ' not used.
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim SQLSelect As String, OrderBy As String, StoredProcedure As String
        Dim sWhere As String
        ' Only the default (empty) OptionalStringArgument is supported. Any other value throws
        ' NotImplementedException before SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLSelect = LIST_SQL
                OrderBy = LIST_SQL_ORDER_BY
                StoredProcedure = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = CreateWhereFromArrayList(filterArgs)

        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, sWhere, OrderBy, StoredProcedure)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
    End Function


    ''' <summary>FetchListForComboControl: Return DataTable that is populated with combobox information</summary>
    ''' <remarks>Returns empty dataTable structure if no records are found</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        'Defined filterArgs class for passing filter values into SQL command
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'Defined filterArgs class for passing filter values into SQL command
        Dim sSelect As String, sOrderSql As String, sOrderBy As String, sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '-----------------------------------------
                'SQL statement to populate the combo control
                '-----------------------------------------
                sOrderSql = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[ProductExternalMapping].ProductExternalMappingId As [ID], [dbo].[ProductExternalMapping].ExternalMappingCode AS [External Mapping Code] FROM [dbo].[ProductExternalMapping]"
                sOrderSql = " ORDER BY [dbo].[ProductExternalMapping].ExternalMappingCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        '-----------------------------------------
        'Call FetchListForComboControl and return result
        '-----------------------------------------
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderSql, sOrderBy)
    End Function

    ''' <summary>
    ''' Thgis method tests passed row and datatable to see if the uniqueness rules have been 
    ''' satisfied suitable for a FetchList operation
    ''' </summary>
    ''' <param name="datTable">DataTable containing list of data to test against</param>
    ''' <param name="row">DataRow to be tested</param>
    ''' <returns>True if passes unique tests, else False</returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' Uniqueness in a fetched list is judged on ExternalMappingCode alone, after mapping it to
        ' the list's column name.
        Dim columnsToTest() As String = {DISPLAY_FIELDNAME}
        columnsToTest = GetMappedFieldNames(columnsToTest)
        Return IsRecordUniqueInDataTable(datTable, row, columnsToTest)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        'Defined filterArgs class for passing filter values into SQL command
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Defined filterArgs class for passing filter values into SQL command

        If filterArgs Is Nothing Then
            ' Passing Nothing is allowed; the replacement carries the default DeletedDate
            ' parameter.
            filterArgs = New FilterArguments
        End If

        Dim sSelect As String, sOrderBy As String, sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '-----------------------------------------
                'This version of list returns the following fields
                '-----------------------------------------
                sSelect = "SELECT [dbo].[ProductExternalMapping].ProductExternalMappingId AS [ID], [dbo].[ProductExternalMapping].ExternalMappingCode AS [External Mapping Code], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], [dbo].[ProductExternalMapping].DeletedDate AS [Deleted Date], [dbo].[ProductExternalMapping].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductExternalMapping] " & _
                " INNER JOIN dbo.Product ON [dbo].[ProductExternalMapping].[ProductId] = dbo.Product.[ProductId]"
                sOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sOrderBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As [String], filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select
        '-----------------------------------------
        'process Fetches as required
        '-----------------------------------------
        Select Case fetchName
            ' No named fetches are defined locally, so every fetchName throws on the SQL path.
            Case Else
                'If no specific fetch is detected, then throw an error
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As [String], szData As [String], ByRef errmsg As [String]) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        '-----------------------------------------
        'process generic operations by methodName as required
        '-----------------------------------------
        Select Case methodName
            ' No generic operations are defined locally, so this always returns False with errmsg
            ' set.
            Case Else
                'If no specific operation is detected, then return an error
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As [String], ByVal dsData As DataSet, ByRef errMsg As [String]) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OpenMobile, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        '-----------------------------------------
        'process Fetches as required
        '-----------------------------------------
        Select Case fetchName
            ' No operations are defined locally, so this always returns False with errMsg set.
            Case Else
                'If no specific fetch is detected, then return an error
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    Public Function ListAsProductExternalMappings() As List(Of ProductExternalMapping)
        ' Nothing is passed as the filter here. Unlike ProductExternalMappings(), which passes a
        ' new FilterArguments, this call does not add the default DeletedDate parameter.
        Return ListAsProductExternalMappings(Nothing)
    End Function

    ''' <summary>ListAsProductExternalMappings: Return List of ProductExternalMapping objects according to the filter arguments passed in</summary>
    Private Function ListAsProductExternalMappings(filterArgs As IFilterArguments) As List(Of ProductExternalMapping)

        Dim datSet As DataTable
        Dim mapping As ProductExternalMapping
        Dim mappingList As New List(Of ProductExternalMapping)

        '-----------------------------------------
        'Return business object collection property of all ProductExternalMapping records
        '-----------------------------------------

        Const SQLSelect As String = "SELECT  ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductExternalMapping]"
        Const OrderBy As String = ""
        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, OrderBy)
            datSet = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each datRow As DataRow In datSet.Rows
            mapping = New ProductExternalMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(datRow)
            mappingList.Add(mapping)
        Next

        Return mappingList
    End Function

    Public Function ListAsProductExternalMappingsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ProductExternalMapping)
        Dim datTable As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim mapping As ProductExternalMapping
        Dim mappingList As New List(Of ProductExternalMapping)
        For Each dr As DataRow In datTable.Rows
            mapping = New ProductExternalMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(dr)
            mappingList.Add(mapping)
        Next

        Return mappingList
    End Function

#Region "Aditional List:Deleted Date Methods"

    ''' <summary>ProductExternalMappingsByProductId: Return Collection of ProductExternalMapping objects by ProductId and DeletedDate </summary>
    Public Function ProductExternalMappingsByProductId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ProductExternalMapping)

        '-----------------------------------------
        'Return a List of objects that match ProductId and meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Matches rows whose DeletedDate is on or after the passed date, together with an
            ' equality match on ProductId.
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return ProductExternalMappings(filterArgs)
    End Function

    ''' <summary>ListAsDataTableByProductId: Return DataTable of ProductExternalMappings by ProductId and DeletedDate </summary>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, deletedDate As Date) As DataTable

        '-----------------------------------------
        'Return DataTable object that matches ProductId and meets a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>ListAsProductExternalMappingsByProductId: Return Collection of ProductExternalMapping objects by ProductId and DeletedDate </summary>
    Public Function ListAsProductExternalMappingsByProductId(ByVal value As Integer, deletedDate As Date) As List(Of ProductExternalMapping)

        '-----------------------------------------
        'Return a List of objects that match ProductId and meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return ListAsProductExternalMappings(filterArgs)
    End Function


    ''' <summary>FetchListForComboControlByProductId: Return DataTable providing combo control data of ProductExternalMappings by ProductId and DeletedDate </summary>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, deletedDate As Date) As DataTable

        '-----------------------------------------
        'Fetch a List of objects for combo control that match ProductId and meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>ProductExternalMappingsByDeletedDate: Return Collection of ProductExternalMapping objects by secondary index DeletedDate </summary>
    Public Function ProductExternalMappingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductExternalMapping)

        '-----------------------------------------
        'Return a List of objects that meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ProductExternalMappings(filterArgs)
    End Function

    ''' <summary>ListAsDataTableByDeletedDate: Return DataTable of ProductExternalMappings by secondary index DeletedDate </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        '-----------------------------------------
        'Return DataTable object that meets a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>ListAsProductExternalMappingsByDeletedDate: Return Collection of ProductExternalMapping objects by secondary index DeletedDate </summary>
    Public Function ListAsProductExternalMappingsByDeletedDate(ByVal value As DateTime) As List(Of ProductExternalMapping)

        '-----------------------------------------
        'Return a List of objects that meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsProductExternalMappings(filterArgs)
    End Function


    ''' <summary>FetchListForComboControlByDeletedDate: Return DataTable providing combo control data of ProductExternalMappings by secondary index DeletedDate </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        '-----------------------------------------
        'Fetch a List of objects for combo control that meet a >= DeletedDate filter
        '-----------------------------------------
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

    Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region " New() "
    ''' <summary>New() - Initialise class</summary>
    ''' <remarks>Create data table structure used to define object in Dataset.     
    ''' Only called when code specifically instantiates a new instance of this class / object
    ''' This is because every instance of ProductExternalMapping declared in a ProductExternalMapping would cause New() to be invoked,
    ''' and therefore repeatedly create the same dataset.
    ''' Instead ProductExternalMapping() can be used as a singleton class by sharing mDataTable and other common attributes of the class
    ''' </remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <param name="sysArgs">It is recommended the BusinessObject is instantiated in one of two ways:-
    ''' 1) With no params : Useful for preparing pop up forms ready to be used to either Add or Retrieve a record
    ''' i.e DIM supp as new Torvovia.BusinessObjects.Supplier : with supp : .AddNew : ...
    ''' 2) With SysArgs params : Useful for utility functions that return a Torvovia.BusinessObjects.Supplier object 
    ''' that will have its parent SysArgs object assigned for the Torvovia.BusinessObjects.Supplier's db ops
    ''' 
    ''' The following method /example shows how this type of method should be coded. Essentially if you want a BusinessObject to contain
    ''' a valid SysArgs, and you are in a (Module) routine with a valid SysArgs you simply pass it in as a parameter to ensure your 
    ''' BusinessObject is correctly setup. 
    ''' DO NOT CREATE SEPARATE SYSTEM ARGUMENTS OBJECT FOR PASSING TO THIS PARAM UNLESS YOU ARE AWARE OF THE CODING RAMIFICATIONS OF DOING SO!
    ''' 
    ''' Public Function GetCurrentSupplier(ByVal sysArgs as Torvovia.Interfaces.ISystemArguments) as Torvovia.BusinessObjects.Supplier
    ''' Dim supp as Torvovia.BusinessObjects.Supplier = new Torvovia.BusinessObjects.Supplier(sysArgs) 'assigns sysArgs to ensure its setup correctly
    ''' dim res as IMethodResult = supp.OpenRecord (sysArgs.CurrentSupplier)
    ''' End Function
    ''' </param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <param name="transaction">IMPORTANT:- The db transaction object should only be used when BOs are used within a TransactionScope structure
    ''' JoinTransactionScopes() routine needs to be called after a BO is instantiated with this contructor in order to join
    ''' the BO to the enclosing TransactionScope. Failure to call this method will result in a deadlock situation to occur.
    ''' </param>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Initialises the business object to use the Parent's DataTable structure, and setup a specific Database 
    ''' connection for all CRUD commands. (Used by the MultiDatabase commands)
    ''' except for SaveRecord where the passed db is used to save the record.
    ''' 
    ''' When using this method ensure you call SaveRecord (false) method to prevent broadcasting of
    ''' AsyncMessage or other notification event(s), instead, these messages should be broadcast
    ''' in the parent's Save Record method.
    ''' </summary>
    ''' <param name="sysArgs">It is recommended the BusinessObject is instantiated in one of two ways:-
    ''' 1) With no params : Useful for preparing pop up forms ready to be used to either Add or Retrieve a record
    ''' i.e DIM supp as new Torvovia.BusinessObjects.Supplier : with supp : .AddNew : ...
    ''' 2) With SysArgs params : Useful for utility functions that return a Torvovia.BusinessObjects.Supplier object 
    ''' that will have its parent SysArgs object assigned for the Torvovia.BusinessObjects.Supplier's db ops
    ''' 
    ''' The following method /example shows how this type of method should be coded. Essentially if you want a BusinessObject to contain
    ''' a valid SysArgs, and you are in a (Module) routine with a valid SysArgs you simply pass it in as a parameter to ensure your 
    ''' BusinessObject is correctly setup. 
    ''' DO NOT CREATE SEPARATE SYSTEM ARGUMENTS OBJECT FOR PASSING TO THIS PARAM UNLESS YOU ARE AWARE OF THE CODING RAMIFICATIONS OF DOING SO!
    ''' 
    ''' Public Function GetCurrentSupplier(ByVal sysArgs as Torvovia.Interfaces.ISystemArguments) as Torvovia.BusinessObjects.Supplier
    ''' Dim supp as Torvovia.BusinessObjects.Supplier = new Torvovia.BusinessObjects.Supplier(sysArgs) 'assigns sysArgs to ensure its setup correctly
    ''' dim res as IMethodResult = supp.OpenRecord (sysArgs.CurrentSupplier)
    ''' End Function
    ''' </param>
    ''' <param name="transaction">IMPORTANT:- The db transaction object should only be used when BOs are used within a TransactionScope structure
    ''' JoinTransactionScopes() routine needs to be called after a BO is instantiated with this contructor in order to join
    ''' the BO to the enclosing TransactionScope. Failure to call this method will result in a deadlock situation to occur.
    ''' </param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region " GetOpenRecordSelect(), RecordData(), SetDataRowFromRecordData "
    ''' <summary>GetOpenRecordSelect - used to retrieve the SQL to Open a record - Only used by 
    ''' Threaded processs so far
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductExternalMapping]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A missing row is created first so RecordDataToDataRow has somewhere to write.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' The id is read only after the incoming data is copied in. OldId and mbIsNew then
            ' describe the loaded record: id 0 means the next save inserts.
            mbIsNew = (CType(mDataRow("ProductExternalMappingId"), Integer)) = 0
            ' RecordIsDeleted is rebuilt from the loaded DeletedDate, matching the rule in the
            ' DeletedDate setter.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region " mDataTableInit() - Table Schema "


    ''' <summary>mDataTableInit must be called once only from New() to set up the shared mDataTable structure</summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable
            '-----------------------------------------
            'Add columns and create datatable from which single DataRow will be created.
            ' - Some columns are set to be of int, date or boolean type, with other being the default strings
            '-----------------------------------------
            .Columns.Add(New DataColumn("ProductExternalMappingId", GetType(Integer))) : .Columns("ProductExternalMappingId").DefaultValue = 0
            ' An empty-string default means the ExternalMappingCode getter's String cast does not
            ' meet DBNull on new rows.
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String))) : .Columns(DISPLAY_FIELDNAME).DefaultValue = ""
            ' -1 marks "no product chosen". The Product property treats it as a blank product
            ' rather than an id to open.
            .Columns.Add(New DataColumn("ProductId", GetType(Integer))) : .Columns("ProductId").DefaultValue = -1
            ' New rows start as not deleted.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime))) : .Columns("DeletedDate").DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            ' No default: CreatedDateTime stays DBNull until AddNew sets it, and the getter
            ' returns Nothing for DBNull.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
            ' A Nothing default leaves the column DBNull, which the ConcurTimeStamp getter reports
            ' as Nothing.
            .Columns("ConcurTimeStamp").DefaultValue = Nothing
        End With

    End Sub
#End Region

#Region " FilterArguments "
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Each new filter starts with the default DeletedDate parameter. Every query built
            ' from a plain new FilterArguments includes it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate") 'exclude Hidden Record is default FilterParameter
        End Sub

        ''' <summary>
        ''' arithOperator defaults to "=". The getter returns 0 when no id filter is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ProductExternalMappingId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ProductExternalMappingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ExternalMappingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' The filter sends the code as DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters sends it as DbType.String.
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region " FieldNames Class - Useful for Select Commands and DataGrid Table Creation "
    ''' <summary>Field Names Subclass: Used with SELECT commands and DAtaGrid Table creation
    ''' - Include FieldNames to ExcludeInCoolStoreMapList in Coolstore.vb Class to prevent 
    '''   Fields flowing through to CoolStore
    ''' </summary>
    ''' <remarks>To include a Field from a joined table use the following syntax in the 
    ''' SELECT SQLStatement, SELECT <TableName or Alias>.<ColumnName> as <ColumnLabel>
    ''' 
    ''' e.g:- dbo.CustomerProducts.ProductName AS [Product Name], dbo.CustomerProducts.ProductCode AS [Product Code]
    ''' 
    ''' This would add the ProductName and ProductCode from the dbo.CustomerProducts table and join to the above table 
    ''' and make them avaialble to be used in field parameter of DataGrid control.
    ''' 
    ''' FieldNames Class is also used to provide a reference list of fields in the table if required</remarks>
    Public Class FieldNames
        Public Const Id As String = "ProductExternalMappingId"
        Public Const ProductExternalMappingId As String = "ProductExternalMappingId"
        Public Const ExternalMappingCode As String = "ExternalMappingCode"
        Public Const ProductId As String = "ProductId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' This column list is also written out in GetOpenRecordSelect and the list queries. A new
        ''' column has to be added to each of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductExternalMapping]"

        ''' <summary>
        ''' Returns a string array of all the FieldName constants in this class
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' Id is left out because it repeats ProductExternalMappingId. InitDataRow and
            ' GetFieldNames both use this list, so it must name every column in mDataTableInit.
            Return {ProductExternalMappingId, ExternalMappingCode, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

End Class
