' Maps one row of the GrowingRegion table to an editable business object and carries its load,
' save, soft-delete, reactivation and list queries. All field values live in a single DataRow,
' mDataRow, whose columns are set up by mDataTableInit and named in FieldNames. Saves and deletes
' branch on the client type. Web and service clients hand the object to the DalvaVanProvider.
' Other clients validate first, then run parameterised SQL built here on the current transaction,
' and use ConcurTimeStamp for optimistic concurrency. The nested FilterArguments class builds the
' WHERE conditions that every open, count, list and delete query passes to the base class.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data.SqlClient


<DataContract()>
   Public Class GrowingRegion
      Inherits BaseBusinessClass
        Implements IFileImportObjectValidator

#Region " Constants "

        Public Const DISPLAY_FIELDNAME As String = "GrowingRegionDescription"
        ''' <summary>
        ''' Shadows the base constant; NewCommon copies it into ClassNameAsWords, so it shows up in
        ''' user-facing delete and validation messages.
        ''' </summary>
        Public Shadows Const ClassNameToText As String = "Growing Region"
        ''' <summary>
        ''' Bracketed schema-qualified name, used both as the RadPropertyKey table key and as the
        ''' table key for every filter set in FilterArguments.
        ''' </summary>
        Public Const TABLE_NAME As String = "[dbo].[GrowingRegion]"

#End Region

#Region " Public Variables "

        Public SkipDbUniquesness As Boolean

#End Region

#Region " Private variables "

        ''' <summary>
        ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent finds the stored timestamp
        ''' no longer matches.
        ''' </summary>
        Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
        ''' <summary>
        ''' Column aliases contain spaces so a grid bound to ListAsDataTable shows readable headers;
        ''' the WHERE clause is added later by CreateCommand.
        ''' </summary>
        Private Const LIST_SQL As String = "SELECT GrowingRegionId, GrowingRegionCode As [Growing Region Code], GrowingRegionDescription As [Growing Region Description] FROM [dbo].[GrowingRegion]"
        ''' <summary>
        ''' Starts with a space because it is appended directly after the WHERE clause.
        ''' </summary>
        Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GrowingRegionDescription"

#End Region

#Region " Public Properties & methods - Framework"

        Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
            Return (New FilterArguments)
        End Function

        ''' <summary>
        ''' Translates a property used in a filter expression into its table column. For example,
        ''' "ID" gives "GrowingRegionId", while a member such as "Suppliers" is not listed and
        ''' raises NotSupportedException instead of producing bad SQL.
        ''' </summary>
        Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

            Select Case m.Name

                Case "ID" : Return "GrowingRegionId"
                Case "GrowingRegionCode" : Return "GrowingRegionCode"
                Case GrowingRegion.DISPLAY_FIELDNAME : Return GrowingRegion.DISPLAY_FIELDNAME
                Case "DeletedDate" : Return "DeletedDate"
                Case "CreatedDateTime" : Return "CreatedDateTime"
                Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

                Case Else
                    Throw New NotSupportedException( _
                               "Using the property '" & m.Name & "' in filter expressions is not supported.")
            End Select
        End Function

        ''' <summary>
        ''' Returns False, so this type opts out of the framework's generic editing UI.
        ''' </summary>
        Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns the code through UniqueDescription, so list boxes and debugger views show the
        ''' code rather than the type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return UniqueDescription
        End Function

        ''' <summary>
        ''' The result is just the code: a region with code "NTH" describes itself as "NTH".
        ''' </summary>
        Public Overrides ReadOnly Property UniqueDescription() As String
            Get
                Dim strBuild As New StringBuilder
                If strBuild.Length > 0 Then strBuild.Append(", ")
                strBuild.Append(Me.GrowingRegionCode)
                Return strBuild.ToString
            End Get
        End Property

        ''' <summary>
        ''' Names the property the framework's find or lookup uses, which is the business code and
        ''' not the surrogate key.
        ''' </summary>
        Public Overrides ReadOnly Property FindMember() As String
            Get
                Return "GrowingRegionCode"
            End Get
        End Property

        Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
            Get
                Return "GrowingRegionId"
            End Get
        End Property

        ''' <summary>
        ''' ValueMember and DisplayMember pair the id column with the description column for bound
        ''' combo controls.
        ''' </summary>
        Public Overrides ReadOnly Property ValueMember() As String
            Get
                Return "GrowingRegionId"
            End Get
        End Property

        Public Overrides ReadOnly Property DisplayMember() As String
            Get
                Return GrowingRegion.DISPLAY_FIELDNAME
            End Get
        End Property

        Public Overrides ReadOnly Property TableName() As String
            Get
                Return GrowingRegion.TABLE_NAME
            End Get
        End Property

        ''' <summary>
        ''' Passes straight through to the base flag; kept as an override point.
        ''' </summary>
        Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
            Get
                Return MyBase.ObjectHasBeenUpdated
            End Get
        End Property

#Region " Properties "


        ''' <summary>
        ''' Exposed through IFileImportObjectValidator as well. A DBNull id reads as 0, which the
        ''' rest of the class treats as "not yet saved" (OpenRecord, RecordData, Clone).
        ''' </summary>
        Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
            Get
                If IsDBNull(mDataRow.Item("GrowingRegionId")) Then
                    Return 0
                Else
                    Return mDataRow.Item("GrowingRegionId")
                End If
            End Get
            Set(ByVal value As Object)
                ' Nothing and DBNull are both stored as DBNull, so after ID = Nothing the getter
                ' returns 0.
                If (value Is Nothing) OrElse (IsDBNull(value) = True) Then
                    mDataRow.Item("GrowingRegionId") = System.DBNull.Value
                Else
                    mDataRow.Item("GrowingRegionId") = value
                End If
            End Set
        End Property

        <DisplayName("Code")> _
 <RadPropertyKey(GrowingRegion.TABLE_NAME, "GrowingRegionCode")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Code is required")> _
        Public Property GrowingRegionCode As String
            Get
                ' The column defaults to "" in mDataTableInit, so a fresh row reads as an empty
                ' string, which ValidateRecord then rejects.
                Return CStr(mDataRow.Item("GrowingRegionCode"))
            End Get
            Set(ByVal Value As String)
                ' Trims on write, so " NTH " is stored as "NTH". This keeps the uniqueness check
                ' in ValidateRecordUsingDatabase from treating padded and unpadded codes as
                ' different.
                mDataRow.Item("GrowingRegionCode") = Trim(Value)
            End Set
        End Property

        <DisplayName("Description")> _
   <RadPropertyKey(GrowingRegion.TABLE_NAME, GrowingRegion.DISPLAY_FIELDNAME)> _
      <StringLength(50)> _
      <Required(ErrorMessage:="Description is required")> _
          Public Property GrowingRegionDescription As String
            Get
                Return CStr(mDataRow.Item(GrowingRegion.DISPLAY_FIELDNAME))
            End Get
            Set(ByVal Value As String)
                ' Trimmed for the same reason as the code; the 50-character StringLength limit
                ' applies to the trimmed value.
                mDataRow.Item(GrowingRegion.DISPLAY_FIELDNAME) = Trim(Value)
            End Set
        End Property

        <DisplayName("Deleted Date")> _
        <RadPropertyKey(GrowingRegion.TABLE_NAME, "DeletedDate")> _
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
     Public Property DeletedDate As Date
            Get
                Return CDate(mDataRow.Item("DeletedDate"))
            End Get
            Set(ByVal Value As Date)
                ' An unset Date (Date.MinValue) is normalised to Constants.EmptyDateValue.
                ' RecordIsDeleted is then derived from the normalised value, so assigning
                ' Date.MinValue marks the record active.
                If Value = Date.MinValue Then Value = Constants.EmptyDateValue
                Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
                mDataRow.Item("DeletedDate") = Value
            End Set
        End Property

        <DisplayName("Created Date Time")> _
                <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
                <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        Public ReadOnly Property CreatedDateTime As Date
            Get
                ' CreatedDateTime has no column default, so it stays DBNull until AddNew sets it
                ' or a row is loaded; in that state the property returns the default Date.
                If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                    Return Nothing
                Else
                    Return CDate(mDataRow.Item("CreatedDateTime"))
                End If
            End Get
        End Property


        <DisplayName("Concur Time Stamp")> _
 <RadPropertyKey(GrowingRegion.TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
        Public Overrides Property ConcurTimeStamp() As Byte()
            Get
                ' Holds the row version read from the database.
                ' SaveRecordDbCommandCreateAddParameters sends it back on update and refreshes it
                ' from the output parameter after each save.
                If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                    Return Nothing
                Else
                    Return DirectCast(mDataRow.Item("ConcurTimeStamp"), Byte())
                End If
            End Get
            Set(ByVal Value As Byte())
                mDataRow.Item("ConcurTimeStamp") = Value
            End Set
        End Property

#End Region

#Region " Lazy Loading for 1 to many relationships"

        ''' <summary>
        ''' Runs a fresh query on every access and returns a new list. Callers that read it
        ''' repeatedly should keep the result. The record's own id and CreatedDateTime are the
        ''' lookup arguments.
        ''' </summary>
        Public ReadOnly Property PaymentPoolGrowingRegions() As List(Of PaymentPoolGrowingRegion)
            Get
                Dim r As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
                Dim list As List(Of PaymentPoolGrowingRegion) = r.ListAsPaymentPoolGrowingRegionsByGrowingRegionId(CInt(ID), CreatedDateTime)
                Return list
            End Get
        End Property

        ''' <summary>
        ''' Same per-access query pattern as PaymentPoolGrowingRegions, but against Supplier;
        ''' DeleteRecordOK and ReActivateChildRecords use the same two child types.
        ''' </summary>
        Public ReadOnly Property Suppliers() As List(Of Supplier)
            Get
                Dim r As New Supplier(mSysArgs, mDbTransaction)
                Dim list As List(Of Supplier) = r.ListAsSuppliersByGrowingRegionId(CInt(ID), CreatedDateTime)
                Return list
            End Get
        End Property

#End Region

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Prepares a blank row for an insert. Because OldId = 0 and mbIsNew = True, SaveRecord
        ''' builds an INSERT and IsTimeStampCurrent looks up id 0.
        ''' </summary>
        Public Overrides Sub AddNew()
            MyBase.mbIsNew = True
            'Setup initial property values 
            MyBase.OldId = 0
            RecordIsDeleted = False
            mDataRow = CreateDataRow()
            ' Set locally when the row is created; the INSERT text does not send this column.
            mDataRow.Item("CreatedDateTime") = Date.Now
            ' Starts the record active: DeletedDate is the empty marker, consistent with
            ' RecordIsDeleted = False above.
            mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
        End Sub

        ''' <summary>
        ''' Keeps every field value but zeroes both the row id and OldId, so the next SaveRecord
        ''' takes the insert path and writes a new row with a new identity.
        ''' </summary>
        Public Overrides Sub Clone()
            MyBase.mbIsNew = True
            ' Mark all fields as new ready to be saved as a new record
            MyBase.OldId = 0
            mDataRow.Item("GrowingRegionId") = 0
        End Sub

        Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
            Return MyBase.RecordExists(filterArgs)
        End Function


        ''' <summary>
        ''' DBNull returns False without touching the database; any other value is converted with
        ''' CInt and matched on the id column.
        ''' </summary>
        Public Overrides Function RecordExists(ByVal value As Object) As Boolean
            If IsDBNull(value) Then
                Return False
            Else
                Dim filterArgs As New FilterArguments()
                With filterArgs
                    .ClearFilterParameters()
                    .Id("=") = CInt(value)
                End With
                Return RecordExists(filterArgs)
            End If
        End Function

        ''' <summary>
        ''' Creates a throwaway GrowingRegion only to get an empty row with this type's column
        ''' schema. The base overload then fills dataRow using the FieldNames column list.
        ''' </summary>
        Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
            Dim intNewDataRowObject As GrowingRegion = New GrowingRegion(mSysArgs, mDbTransaction)
            Dim newDataRow As DataRow = intNewDataRowObject.mDataTable.NewRow
            InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
        End Sub

        ''' <summary>
        ''' Narrows the base generic lookup to Integer, the type of the GrowingRegionId column.
        ''' </summary>
        Public Overloads Function GetIdByCode(ByVal value As String) As Integer
            Return MyBase.GetIdByCode(Of Integer)(value)
        End Function

        ''' <summary>
        ''' Column order follows FieldNames.ToArray, which matches the order mDataTableInit creates
        ''' the columns.
        ''' </summary>
        Public Overrides Function GetFieldNames() As String()
            Return FieldNames.ToArray
        End Function

        Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
            ' An id of 0 means an unsaved record, so it fails fast with a Failed result instead of
            ' querying; CInt throws on values that cannot convert.
            If CInt(value) = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
            Else
                Dim interimFilterArgs As New FilterArguments
                With interimFilterArgs
                    .ClearFilterParameters()
                    .Id("=") = CInt(value)
                End With
                Return OpenRecordByFilterArguments(interimFilterArgs)
            End If
        End Function

        Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
            Return MyBase.OpenRecordByFilterArguments(filterArgs)
        End Function
        ''' <summary>
        ''' Opens by business code using an equality filter on GrowingRegionCode;
        ''' ValidateRecordForImport uses it to confirm an imported code exists.
        ''' </summary>
        Public Function OpenRecordByGrowingRegionCode(ByVal growingRegionCode As String) As IMethodResult

            Dim interimFilterArgs As New FilterArguments
            With interimFilterArgs
                .ClearFilterParameters()
                .GrowingRegionCode("=") = growingRegionCode
            End With
            Return OpenRecordByFilterArguments(interimFilterArgs)
        End Function


        ''' <summary>
        ''' Same code filter as OpenRecordByGrowingRegionCode, but only tests for a match and leaves
        ''' the current row unchanged.
        ''' </summary>
        Public Function RecordExistsForGrowingRegionCode(ByVal growingRegionCode As String) As Boolean

            Dim interimFilterArgs As New FilterArguments
            With interimFilterArgs
                .ClearFilterParameters()
                .GrowingRegionCode("=") = growingRegionCode
            End With
            Return RecordExists(interimFilterArgs)
        End Function

        Public Overrides Function SaveRecord() As IMethodResult
            Return MyBase.SaveRecord()
        End Function

        ''' <summary>
        ''' The action type is fixed before saving, because mbIsNew is cleared after a successful
        ''' insert and the audit and broadcast must still report Insert.
        ''' </summary>
        Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
            Dim mr As IMethodResult = New MethodResult
            Dim zalbeRexAction As IObjectEvents.zalbeRexAction
            If mbIsNew Then
                zalbeRexAction = IObjectEvents.zalbeRexAction.Insert
            Else
                zalbeRexAction = IObjectEvents.zalbeRexAction.Update
            End If
            Select Case mSysArgs.ClientType
                ' Web and service clients do no local validation or SQL; the provider performs the
                ' save and fills ErrorMessage on failure, and broadcasting happens only on
                ' success.
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    'Process changes in data access layer
                    Dim interimResultMethod As New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), interimResultMethod.ErrorMessage) Then
                        If broadCastEvents = True Then Broadcast(zalbeRexAction, ID)
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return interimResultMethod
                Case Else

                    ' Cleared first so a caller only sees True when this particular save hit a
                    ' concurrency conflict.
                    ReOpenRequired = False
                    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                    ' Database checks run after the in-memory checks and add to the same list, so
                    ' one failed save reports both missing fields and a duplicate code.
                    ValidateRecordUsingDatabase(errors)
                    If errors.Count > 0 Then
                        'Cannot save record because it is not valid
                        Return New MethodResult(errors)
                    End If

                    ' An unchanged row returns Success without a database round trip, audit or
                    ' broadcast.
                    If Not HasChanges() Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' Order matters after the command runs: the id and timestamp are copied back
                    ' first, then the audit, then AcceptChanges. Broadcast and OldId follow, and
                    ' mbIsNew is cleared last, so the next save is an UPDATE keyed on the new id.
                    Try
                        ' Get parameterised command to save data.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' The UPDATE only matches when both id and ConcurTimeStamp match. If
                        ' another user saved in between, the timestamp differs, 0 rows are
                        ' affected, and DatabaseConcurrency is returned with ReOpenRequired set so
                        ' the caller reloads and reapplies.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ' Change has ocurred on the record since it was first retrieved call code to get most current copy 
                            ' of the record then reapply these changes.
                            ReOpenRequired = True
                            Return New MethodResult( _
                                  IMethodResult.MethodResultStatus.DatabaseConcurrency)
                        End If

                        'Save returned id to datbase object
                        If mbIsNew Then mDataRow.Item("GrowingRegionId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                        'Save returned concur id to database object
                        If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        ' Written before AcceptChanges, so the audit can still see the row's
                        ' pending changes.
                        SaveRecordAudit(zalbeRexAction)

                        'Accept changes to database object
                        mDataRow.AcceptChanges()
                        ' OldId is refreshed after broadcasting; an insert that returned id 42
                        ' makes OldId 42, so a later UPDATE's @WhereId and IsTimeStampCurrent
                        ' target that row.
                        If broadCastEvents = True Then Broadcast(zalbeRexAction, ID)
                        MyBase.OldId = ID
                        mbIsNew = False
                        mr.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception, including a failed CInt on ReturnId, becomes an error
                        ' result. The row keeps its unaccepted changes and mbIsNew is left as it
                        ' was.
                        mr = New MethodResult("Error Saving Growing Region", ex)
                    End Try
                    Return mr
            End Select
        End Function

        ''' <summary>
        ''' Web and service clients pass the whole checked-list change to the provider. Locally,
        ''' checked values are handled first and unchecked values second, and the first failed
        ''' result stops the rest.
        ''' </summary>
        Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Dim mr As New MethodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                         unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                        mr.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        mr.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return mr
                Case Else


                    Dim i As Integer
                    Dim filterArgs As FilterArguments
                    Dim intParentId As Integer = CInt(parentId)

                    filterArgs = New FilterArguments
                    With filterArgs
                        ' For each checked value, when RecordExists on the cleared filter reports
                        ' no match, AddNew and SaveRecord(False) run without broadcasting.
                        For i = 0 To checkedValues.Length - 1
                            Dim recordId As Integer = CInt(checkedValues(i))
                            .ClearFilterParameters()
                            If Not RecordExists(filterArgs) Then
                                AddNew()
                                Dim mr As IMethodResult = SaveRecord(False)
                                If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                    Return mr
                                End If
                            End If
                        Next

                        For i = 0 To unCheckedValues.Length - 1
                            Dim recordId As Integer = CInt(unCheckedValues(i))
                            .ClearFilterParameters()
                            ' Each unchecked id is matched exactly and deleted only if it exists,
                            ' so ids already gone are skipped silently.
                            .Id("=") = recordId
                            If RecordExists(filterArgs) Then
                                ' Sets EnforceDelete on this instance, and it stays set after the
                                ' loop, which affects later DeleteRecord calls on the same object.
                                Me.EnforceDelete = True
                                Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                                If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                    Return mr
                                End If
                            End If
                        Next
                    End With

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End Select
        End Function

        Public Overrides ReadOnly Property HasChanges() As Boolean
            Get
                Return MyBase.HasChanges()
            End Get
        End Property

#Region " Private methods used in saving record "

        Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

            Dim myDbCommand As DbCommand

            If mbIsNew Then
                myDbCommand = CreateInsertDbCommand(myDb)
            Else
                myDbCommand = CreateUpdateDbCommand(myDb)
            End If

            SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
            Return myDbCommand
        End Function

        Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
            'SCOPE_IDENTITY() - A function call not a scalar variable!

            Dim sSQLInsert As New StringBuilder
            sSQLInsert.Append("INSERT INTO [dbo].[GrowingRegion](")
            sSQLInsert.Append("GrowingRegionCode")
            sSQLInsert.Append(", GrowingRegionDescription")
            sSQLInsert.Append(", DeletedDate")
            sSQLInsert.Append(") VALUES(")
            sSQLInsert.Append(" @GrowingRegionCode")
            sSQLInsert.Append(", @GrowingRegionDescription")
            sSQLInsert.Append(", @DeletedDate")
            ' SCOPE_IDENTITY() is limited to the current scope, so identities created by triggers
            ' on other tables cannot leak into @ReturnId.
            sSQLInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowingRegion] WHERE GrowingRegionId= SCOPE_IDENTITY()")

            Return myDb.GetSqlStringCommand(sSQLInsert.ToString)

        End Function

        ''' <summary>
        ''' Keys the WHERE on OldId rather than the current ID, so the row is found by the id it was
        ''' loaded with. The trailing SELECT re-reads the new timestamp that the update produced.
        ''' </summary>
        Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

            Dim sSQLUpdate As New StringBuilder
            sSQLUpdate.Append("UPDATE [dbo].[GrowingRegion] SET ")

            'Call code to get name value pairs part of the update statement. 
            sSQLUpdate.Append(SaveRecordUpdateSQLGet)

            ' Including the old timestamp in the WHERE is what makes a concurrent change show up
            ' as 0 affected rows in SaveRecord.
            sSQLUpdate.Append(" WHERE GrowingRegionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

            'if set to increment concur timestamp column
            sSQLUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowingRegion] WHERE GrowingRegionId=@WhereId")

            'Retrieve data access command object
            Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQLUpdate.ToString)

            'Add where parameter to command
            myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

            'Return command
            Return myDbCommand

        End Function

        ''' <summary>
        ''' Adds the three value parameters used by both statements, plus the two outputs that
        ''' SaveRecord reads after execution.
        ''' </summary>
        Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

            myDb.AddInParameter(myDbCommand, "GrowingRegionCode", DbType.String, Me.GrowingRegionCode)
            myDb.AddInParameter(myDbCommand, GrowingRegion.DISPLAY_FIELDNAME, DbType.String, Me.GrowingRegionDescription)
            myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
            ' Created directly as a SqlParameter with declared size 14, because the cast to
            ' SqlCommand requires the SQL Server provider. It is output-only on insert, and on
            ' update it also carries the current value for the WHERE clause.
            Dim p1 As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                p1.Direction = ParameterDirection.Output
            Else
                p1.Direction = ParameterDirection.InputOutput
                p1.Value = ConcurTimeStamp
            End If
            ' Filled by both statements: the new identity on insert, and @WhereId echoed back on
            ' update.
            myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

        End Sub


#End Region

        ' Validate the record
        Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
            ' Checks only emptiness. Because the setters trim and the columns default to "", a
            ' whitespace-only code or description is also reported here.
            Dim result As New List(Of IValidateRecordResult)

            If String.IsNullOrEmpty(Me.GrowingRegionCode) Then
                result.Add(New ValidateRecordResult("GrowingRegionCode", "Code must be specified."))
            End If

            If String.IsNullOrEmpty(Me.GrowingRegionDescription) Then
                result.Add(New ValidateRecordResult("GrowingRegionDescription", "Description must be specified."))
            End If

            Return result
        End Function


        ''' <summary>
        ''' Overridable so derived types can add or replace database-level rules. Results are
        ''' appended to the caller's list rather than returned.
        ''' </summary>
        Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
            Dim interimFilterArgs As New FilterArguments
            With interimFilterArgs
                .ClearFilterParameters()
                .GrowingRegionCode("=") = Me.GrowingRegionCode
                ' Excluding the record's own id lets an existing row keep its code. For a new
                ' record the id is 0, so any existing row with the same code counts as a
                ' duplicate.
                .Id("<>") = CInt(Me.ID)
            End With

            ' Check if record is unique
            If RecordCount(interimFilterArgs) > 0 Then
                ' The message points at deleted records because a soft-deleted row with the same
                ' code still blocks reuse of the code.
                errors.Add(New ValidateRecordResult("GrowingRegionCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            ' On an insert OldId is 0, so IsTimeStampCurrent looks up id 0.
            If Not Me.IsTimeStampCurrent Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", GrowingRegion.ConcurrencyErrorMessage))
            End If

        End Sub

        ''' <summary>
        ''' Compares the stored row with id OldId against the timestamp held in memory, using the
        ''' base overload to run the filtered query.
        ''' </summary>
        Public Overrides Function IsTimeStampCurrent() As Boolean

            If "ConcurTimeStamp".Length = 0 Then Return True

            Dim filterArgs As New FilterArguments
            With filterArgs
                ' Get the filter argumments based in this record 
                .ClearFilterParameters()
                .Id("=") = CInt(Me.OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End Function

#Region " Delete Record(s) "

        Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
            ' Equals(0) matches a boxed Integer 0; such a call returns Failed before any provider
            ' or database work.
            If value.Equals(0) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where GrowingRegionId has not been specified.")
            End If

            Select Case mSysArgs.ClientType
                ' Web and service clients delegate the whole delete, including the EnforceDelete
                ' flag, to the provider and broadcast only on success.
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Dim interimResultMethod As New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, interimResultMethod.ErrorMessage) Then
                        If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return interimResultMethod
                Case Else
                    Dim interimResultMethod As IMethodResult
                    Try
                        interimResultMethod = OpenRecord(value)
                        ' After a successful open, a record whose DeletedDate is already earlier
                        ' than the server date counts as already deleted. Success is returned
                        ' without deleting again, unless EnforceDelete is set.
                        If interimResultMethod.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        If interimResultMethod.Result <> IMethodResult.MethodResultStatus.Success Then Return interimResultMethod
                        ' Passes ignoreWarnings as True, so only hard blocks from DeleteRecordOK,
                        ' such as linked child records, stop the delete here.
                        interimResultMethod = DeleteRecordOK(value, True)
                        If interimResultMethod.Result <> IMethodResult.MethodResultStatus.Success Then Return interimResultMethod

                        ' Delete child records
                        interimResultMethod = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        ' The base delete command is built from an id filter and run on the
                        ' current transaction. RecordIsDeleted, the audit and the broadcast follow
                        ' only if execution does not throw.
                        If interimResultMethod.Result <> IMethodResult.MethodResultStatus.Success Then Return interimResultMethod

                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        Using myCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using

                        Me.RecordIsDeleted = True
                        DeleteRecordAudit()

                        If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SQL Server error 547 is a constraint violation; it is turned into the
                        ' framework's friendlier foreign-key message, while other exceptions get a
                        ' generic message that includes the class text.
                        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting '" & GrowingRegion.ClassNameToText & "' Record: " & ex.Message, ex)
                    End Try
            End Select
        End Function

        ''' <summary>
        ''' Web and service clients ask the provider; otherwise linked PaymentPoolGrowingRegion and
        ''' Supplier rows are counted as of now, and each linked type with a nonzero count adds one
        ''' blocking line to ErrorMessage.
        ''' </summary>
        Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Dim interimResultMethod As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, interimResultMethod.ErrorMessage, interimResultMethod.WarningMessage, ignoreWarnings) Then
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        interimResultMethod.Result = IMethodResult.MethodResultStatus.Failed
                    End If
                    Return interimResultMethod
                Case Else
                    Dim errorResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                    Dim interClassName As String = Me.ClassNameAsWords

                    Dim interCnt As Integer
                    Dim interlinkedPaymentPoolGrowingRegion As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
                    interCnt = interlinkedPaymentPoolGrowingRegion.RecordCountByGrowingRegionId(CInt(value), Date.Now)
                    ' For example, 3 linked rows append "Growing Region is currently assigned to 3
                    ' … record(s), cannot delete" followed by a newline, and the messages for both
                    ' child types can pile up in one result.
                    If interCnt > 0 Then errorResult.ErrorMessage &= interClassName & " is currently assigned to " & interCnt.ToString & " " & interlinkedPaymentPoolGrowingRegion.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

                    Dim interlinkedSupplier As New Supplier(mSysArgs, mDbTransaction)
                    interCnt = interlinkedSupplier.RecordCountByGrowingRegionId(CInt(value), Date.Now)
                    If interCnt > 0 Then errorResult.ErrorMessage &= interClassName & " is currently assigned to " & interCnt.ToString & " " & interlinkedSupplier.ClassNameAsWords & " record(s), cannot delete" & vbNewLine


                    ' Any error text returns the Failed result. Otherwise, with ignoreWarnings a
                    ' fresh Success is returned. Without it, the result is Failed only when a
                    ' warning was recorded, and Success otherwise.
                    If Len(errorResult.ErrorMessage) > 0 Then
                        Return errorResult
                    ElseIf ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(errorResult.WarningMessage) > 0 Then
                            Return errorResult
                        Else
                            errorResult.Result = IMethodResult.MethodResultStatus.Success
                            Return errorResult
                        End If
                    End If

            End Select
        End Function

        ''' <summary>
        ''' Passes a fresh GrowingRegion built from mSysArgs alone, with no transaction, as the
        ''' template object the base uses for each id.
        ''' </summary>
        Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
            Return DeleteRecordsByIds(CType(New GrowingRegion(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
        End Function

        ''' <summary>
        ''' A new FilterArguments holds only what its constructor adds, so the delete is limited
        ''' only by that default deleted-date parameter; events are not broadcast and warnings are
        ''' not ignored.
        ''' </summary>
        Public Overrides Function DeleteAllRecords() As IMethodResult
            'Delete all records        
            Dim filterArgs As New FilterArguments
            Return DeleteRecordsByFilterArguments(filterArgs, False, False)
        End Function


        ''' <summary>
        ''' No child rows are removed here; the method builds and returns a Success result, so
        ''' DeleteRecord carries on to its own delete.
        ''' </summary>
        Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

            Dim myResult As IMethodResult
            Try
                myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                myResult = New MethodResult("Error deleting child records for Growing Region", ex)
            End Try
            Return myResult

        End Function

        ''' <summary>
        ''' Returns a new FilterArguments, clearing its parameters only when EnforceDelete is set.
        ''' </summary>
        Private Function GetDeleteFilterArguments() As FilterArguments
            Dim filterArgs As New FilterArguments
            If EnforceDelete Then
                filterArgs.ClearFilterParameters()
            End If
            Return filterArgs
        End Function

#End Region

        ''' <summary>
        ''' Works on a separate instance, so this object's own row and state are not changed. Both
        ''' an open failure and a save failure surface as ApplicationException instead of a result.
        ''' </summary>
        Public Overrides Sub ReActivateRecord(ByVal value As Object)
            'If the item supports record de-activation then re-activate record otherwise exit
            If "DeletedDate".Length = 0 Then Exit Sub


            Dim interimDeletedGrowingRegion As New GrowingRegion(mSysArgs, mDbTransaction)
            Dim interimMr As IMethodResult = interimDeletedGrowingRegion.OpenRecord(value)
            If interimMr.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(interimMr.ErrorMessage)
            End If

            ' Records the cutoff before DeletedDate is cleared. A parent deleted at 10:30 passes
            ' 10:29 to ReActivateChildRecords, so the child lookup uses a time just before the
            ' parent's deletion.
            Dim originalDeletionDate As Date = interimDeletedGrowingRegion.DeletedDate.AddMinutes(-1)

            ' Re-activate record by setting deleted date to null or an empy date 
            interimDeletedGrowingRegion.DeletedDate = Constants.EmptyDateValue
            ' Save the client record
            interimMr = interimDeletedGrowingRegion.SaveRecord()
            ' Children are reactivated only after the parent save succeeds, so a failed parent
            ' leaves the children untouched.
            If interimMr.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(interimMr.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletionDate)

        End Sub

        ''' <summary>
        ''' Lists each child type using the parent id and the cutoff date, then calls each child's
        ''' own ReActivateRecord with its id, so each child can in turn reactivate its own
        ''' dependants.
        ''' </summary>
        Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
            Dim interimLinkedPaymentPoolGrowingRegion As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
            Dim interimLinkedPaymentPoolGrowingRegions As List(Of PaymentPoolGrowingRegion)
            interimLinkedPaymentPoolGrowingRegions = interimLinkedPaymentPoolGrowingRegion.ListAsPaymentPoolGrowingRegionsByGrowingRegionId _
               (CInt(value), originalDeletedDate)
            For Each pPayPoolsGrowing As PaymentPoolGrowingRegion In interimLinkedPaymentPoolGrowingRegions
                pPayPoolsGrowing.ReActivateRecord(pPayPoolsGrowing.ID)
            Next

            Dim interimLinkedSupplier As New Supplier(mSysArgs, mDbTransaction)
            Dim interimLinkedSuppliers As List(Of Supplier)
            interimLinkedSuppliers = interimLinkedSupplier.ListAsSuppliersByGrowingRegionId _
               (CInt(value), originalDeletedDate)
            For Each pSupplier As Supplier In interimLinkedSuppliers
                pSupplier.ReActivateRecord(pSupplier.ID)
            Next

        End Sub

#End Region

#Region " Query Table Method Overloads "

#Region " GrowingRegions "

        ''' <summary>
        ''' Unlike ListAsGrowingRegions(), this passes a new FilterArguments, so the default
        ''' deleted-date parameter from its constructor is applied.
        ''' </summary>
        Public Function GrowingRegions() As IQueryable(Of GrowingRegion)
            Return GrowingRegions((New FilterArguments()))
        End Function

        ''' <summary>
        ''' Loads every matching row into a separate GrowingRegion on the same transaction. The
        ''' array is wrapped with AsQueryable, so further LINQ runs in memory over the loaded
        ''' objects, not as SQL.
        ''' </summary>
        Private Function GrowingRegions(ByVal filterArgs As IFilterArguments) As IQueryable(Of GrowingRegion)
            Dim results As New List(Of GrowingRegion)
            ' Populate the business objects from found data rows
            Dim interimResultDataTable As DataTable
            Dim interimSelectSQL As String = "SELECT  GrowingRegionId, GrowingRegionCode, GrowingRegionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowingRegion]"
            Dim interimOrderBySql As String = String.Empty

            Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, interimSelectSQL, interimOrderBySql)
                interimResultDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

            End Using
            For Each dr As DataRow In interimResultDataTable.Rows
                Dim interimResult As New GrowingRegion(mSysArgs, mDbTransaction)
                interimResult.OpenRecordByDataRow(dr)
                results.Add(interimResult)
            Next

            ' Unordered: the ORDER BY passed to CreateCommand is empty.
            Return results.ToArray().AsQueryable()
        End Function

#End Region

#Region " ListAsDataTable "

        Public Overrides Function ListAsDataTable() As DataTable
            Return ListAsDataTable((New FilterArguments()))
        End Function

        ''' <summary>
        ''' Web and service clients get the table from the provider. Locally, only an empty
        ''' OptionalStringArgument is supported; any other value throws SystemException before a
        ''' query is built.
        ''' </summary>
        Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
                Case Else
                    ' Local variables for SQL Query parts (Select, Field List and Order by)
                    Dim selectSql As String
                    Dim fieldListSql As String
                    Dim orderBySql As String

                    ' Based on the FetchName use the appropriate SQL Query parts

                    Select Case filterArgs.OptionalStringArgument
                        Case ""
                            selectSql = LIST_SQL
                            orderBySql = LIST_SQL_ORDER_BY
                            fieldListSql = ""

                        Case Else
                            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                    End Select

                    ' Create where statement from filterArgs
                    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

                    ' Perform select and return results as a data table
                    Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, fieldListSql)
                        ' The command is disposed on leaving the Using block; the returned
                        ' DataTable does not depend on it.
                        Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                    End Using
            End Select
        End Function


#End Region

#Region " FetchListForComboControl "

        Public Overrides Function FetchListForComboControl() As DataTable
            Return FetchListForComboControl((New FilterArguments))
        End Function

        ''' <summary>
        ''' Accepts only an empty OptionalStringArgument. It returns ID, Code and Description
        ''' columns ordered by code and then description, and leaves execution to the base overload.
        ''' </summary>
        Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
            Dim selectSQL As String
            Dim whereSQL As String
            Dim orderBySql As String
            Dim fieldListSql As String

            Select Case filterArgs.OptionalStringArgument
                Case ""
                    fieldListSql = ""
                    orderBySql = ""
                    selectSQL = "SELECT " & " [dbo].[GrowingRegion].GrowingRegionId As [ID], " & "[dbo].[GrowingRegion].GrowingRegionCode AS [Code], [dbo].[GrowingRegion].GrowingRegionDescription AS [Description] FROM [dbo].[GrowingRegion]"
                    orderBySql = " ORDER BY " & "[dbo].[GrowingRegion].GrowingRegionCode ASC, [dbo].[GrowingRegion].GrowingRegionDescription ASC"
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            whereSQL = CreateWhereFromArrayList(filterArgs)
            Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySql, fieldListSql)
        End Function

#End Region

#End Region

#Region " Public Method Overloads "

#Region " FetchList "

        ''' <summary>
        ''' Tests only GrowingRegionCode for duplicates within an in-memory table, after mapping the
        ''' field through GetMappedFieldNames so it matches that table's column names.
        ''' </summary>
        Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

            Dim fieldsToCheck As String() = {"GrowingRegionCode"}
            fieldsToCheck = GetMappedFieldNames(fieldsToCheck)
            Return IsRecordUniqueInDataTable(datTable, row, fieldsToCheck)
        End Function

#Region " FetchList ( Filter Arguments ) "

        ''' <summary>
        ''' Delegates with an empty ORDER BY, so row order is whatever the database returns.
        ''' </summary>
        Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
            Dim orderBySql As String = String.Empty
            Return FetchList(filterArgs, orderBySql)
        End Function


        Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
            ' Nothing is replaced with a new FilterArguments, so that path still gets the
            ' constructor's default deleted-date parameter.
            If filterArgs Is Nothing Then filterArgs = New FilterArguments

            ' Local variables for SQL Query parts (Select and Field List)
            Dim selectSql As String
            Dim fieldListSql As String

            Select Case filterArgs.OptionalStringArgument

                Case ""
                    ' Aliases match user-facing column captions, including the hidden timestamp,
                    ' so bound grids show headers without extra mapping.
                    selectSql = "SELECT [dbo].[GrowingRegion].GrowingRegionId AS [ID], [dbo].[GrowingRegion].GrowingRegionCode AS [Code], [dbo].[GrowingRegion].GrowingRegionDescription AS [Description], [dbo].[GrowingRegion].DeletedDate AS [Deleted Date], [dbo].[GrowingRegion].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GrowingRegion] "
                    fieldListSql = ""

                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
            Return FetchList(filterArgs, selectSql, whereSql, orderBySql, fieldListSql)

        End Function

#End Region

#End Region

#Region " FetchDataSet "

        ''' <summary>
        ''' No fetch names are handled locally, so every name on the direct-database path throws
        ''' SystemException naming the type; only web and service clients can use provider-side
        ''' fetches.
        ''' </summary>
        Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

            ' This section is now a Service Provider
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
                Case Else
                    Select Case fetchName

                        ' No dataset Fetch was found
                        Case Else
                            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                    End Select
            End Select

        End Function


#End Region

#Region " PerformGenericOperation "


        ''' <summary>
        ''' Locally no method names are recognised: errmsg is set to a message naming the method and
        ''' type, and False is returned.
        ''' </summary>
        Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
                          ByVal szData As String, ByRef errmsg As String) As Boolean

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
                Case Else
                    Select Case methodName

                        ' No generic methods were matched
                        Case Else
                            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                            Return False
                    End Select
            End Select

        End Function


        ''' <summary>
        ''' Same contract as the string overload, for operations whose payload is a DataSet.
        ''' </summary>
        Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Service
                    Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
                Case Else
                    Select Case fetchName

                        ' No generic Fetches were matched
                        Case Else
                            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                            Return False
                    End Select
            End Select
        End Function

#End Region

#Region " ListAsXyz "

#Region " ListAsXyz ( Filter Arguments ) "

        ''' <summary>
        ''' Passes Nothing as the filter, unlike GrowingRegions(), which passes a new
        ''' FilterArguments.
        ''' </summary>
        Public Function ListAsGrowingRegions() As List(Of GrowingRegion)
            Return ListAsGrowingRegions(Nothing)
        End Function


        ''' <summary>
        ''' Same row-to-object loading as GrowingRegions, but returns the List directly, so callers
        ''' can add or remove items.
        ''' </summary>
        Private Function ListAsGrowingRegions(ByVal filterArgs As IFilterArguments) As List(Of GrowingRegion)
            Dim results As New List(Of GrowingRegion)

            ' Populate the business objects from found data rows
            Dim interimResultDataTable As DataTable
            Dim interimSelectSQL As String = "SELECT  GrowingRegionId, GrowingRegionCode, GrowingRegionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowingRegion]"
            Dim interimOrderBySql As String = String.Empty
            Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, interimSelectSQL, interimOrderBySql)
                interimResultDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            For Each dr As DataRow In interimResultDataTable.Rows
                Dim interimResult As New GrowingRegion(mSysArgs, mDbTransaction)
                interimResult.OpenRecordByDataRow(dr)
                results.Add(interimResult)
            Next
            Return results
        End Function

#End Region

#Region " ListAs<datatypes> "

#Region " GrowingRegions "

        ''' <summary>
        ''' Filters with DeletedDate &gt;= value; the four ...ByDeletedDate helpers below use the
        ''' same condition and differ only in result shape.
        ''' </summary>
        Public Function GrowingRegionsByDeletedDate(ByVal value As Date) As IQueryable(Of GrowingRegion)
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">=") = value
            Return GrowingRegions(filterArgs)
        End Function


#End Region

#Region " ListAsDataTable "

        ''' <summary>
        ''' The result goes through ListAsDataTable, so the same client-type branch and
        ''' OptionalStringArgument rule apply.
        ''' </summary>
        Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">=") = value
            Return ListAsDataTable(filterArgs)
        End Function


#End Region

#Region " ListAsGrowingRegions "

        ''' <summary>
        ''' Returns business objects built from each matching row, using the private filtered
        ''' overload.
        ''' </summary>
        Public Function ListAsGrowingRegionsByDeletedDate(ByVal value As Date) As List(Of GrowingRegion)
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">=") = value
            Return ListAsGrowingRegions(filterArgs)
        End Function


#End Region

#Region " FetchListForComboControl "

        ''' <summary>
        ''' Returns the combo columns (ID, Code, Description) for rows matching the deleted-date
        ''' condition.
        ''' </summary>
        Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End Function


#End Region

#Region " RecordCount "


        ''' <summary>
        ''' Runs the base count query with the same DeletedDate &gt;= value condition.
        ''' </summary>
        Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">=") = value
            Return RecordCount(filterArgs)
        End Function


#End Region

#End Region

#End Region

#End Region

#Region " Query FilterArguments Class "
        ''' <summary>
        ''' Each property records a condition on one GrowingRegion column through SetFilter, using
        ''' arithOperator (default "="). Reading a property returns the stored value or a typed
        ''' default such as 0 or "".
        ''' </summary>
        Public Class FilterArguments
            Inherits BaseFilterArguments
#Region " Properties "

            ''' <summary>
            ''' Shadows the base Id so conditions target GrowingRegionId; used by OpenRecord,
            ''' RecordExists and DeleteRecord.
            ''' </summary>
            Public Shadows Property Id(Optional ByVal arithOperator As String = "=") As Integer
                Set(ByVal value As Integer)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, "GrowingRegionId", DbType.Int32, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, "GrowingRegionId", 0)
                End Get
            End Property

            Public Shadows Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
                Set(ByVal value As String)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, "GrowingRegionCode", DbType.String, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, "GrowingRegionCode", "")
                End Get
            End Property

            Public Shadows Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
                Set(ByVal value As String)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, GrowingRegion.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, GrowingRegion.DISPLAY_FIELDNAME, "")
                End Get
            End Property

            ''' <summary>
            ''' Callers such as GrowingRegionsByDeletedDate pass "&gt;=" to pick rows deleted on or
            ''' after a date.
            ''' </summary>
            Public Shadows Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
                Set(ByVal value As Date)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, "DeletedDate", CDate(Nothing))
                End Get
            End Property

            ''' <summary>
            ''' Sets both ends of a DeletedDate range in one call instead of two operator-based
            ''' assignments.
            ''' </summary>
            Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
                MyBase.SetDateRange(GrowingRegion.TABLE_NAME, "DeletedDate", fromDate, toDate)
            End Sub


            Public Shadows Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
                Set(ByVal value As Date)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, "CreatedDateTime", CType(Nothing, Date))
                End Get
            End Property

            Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
                MyBase.SetDateRange(GrowingRegion.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
            End Sub


            ''' <summary>
            ''' Used by IsTimeStampCurrent to match the stored row version byte for byte.
            ''' </summary>
            Public Shadows Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
                Set(ByVal value() As Byte)
                    MyBase.SetFilter(GrowingRegion.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
                End Set
                Get
                    Return GetFilterValue(GrowingRegion.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
                End Get
            End Property

#End Region

#Region " Constructor "

            ''' <summary>
            ''' Every new instance, including ones callers then clear or extend, starts with the
            ''' default deleted-date parameter for this table.
            ''' </summary>
            Public Sub New()
                MyBase.AddDefaultDeletedDateParameter(GrowingRegion.TABLE_NAME, "DeletedDate")
            End Sub

#End Region

        End Class

#End Region


#Region " Field Names Class "

        ''' <summary>
        ''' Central list of column names. ToArray and OpenRecordSelect must stay in the same order
        ''' as mDataTableInit creates the columns.
        ''' </summary>
        Public Class FieldNames

#Region " Properties "

    ''' <summary>
    ''' Id and GrowingRegionId hold the same column name, so callers can use either the generic key
    ''' name or the table column name.
    ''' </summary>
    Public Const Id As String = "GrowingRegionId"
    Public Const GrowingRegionId As String = "GrowingRegionId"
    Public Const GrowingRegionCode As String = "GrowingRegionCode"
    Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

#End Region

#Region " ToArray Function: Returns Field Names as Array "

    ''' <summary>
    ''' Returned by GetOpenRecordSelect as the base SELECT for opening a record; the column list
    ''' matches ToArray.
    ''' </summary>
    Public Const  OpenRecordSelect As String = "SELECT  GrowingRegionId, GrowingRegionCode, GrowingRegionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowingRegion]"

    ''' <summary>
    ''' Used by GetFieldNames and InitDataRow; a new column must be added here and in mDataTableInit
    ''' together.
    ''' </summary>
    Public Shared Function ToArray() As String()

        Return New String() { _
                             GrowingRegionId, _
                             GrowingRegionCode, _
                             GrowingRegionDescription, _
                             DeletedDate, _
                             CreatedDateTime, _
                             ConcurTimeStamp}

    End Function

#End Region

        End Class

#End Region

#Region " Constructors "

        ''' <summary>
        ''' All four constructors pass straight to the base class; per-type setup is in NewCommon.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal sysArgs As ISystemArguments)
            MyBase.new(sysArgs)
        End Sub

        Public Sub New(ByVal transaction As DbTransaction)
            MyBase.new(transaction)
        End Sub

        Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
            MyBase.new(sysArgs, transaction)
        End Sub

#End Region

#Region " NewCommon "

        ''' <summary>
        ''' Calls the base setup first, then sets the readable class name used in messages and turns
        ''' on soft-delete handling through DeletedDate.
        ''' </summary>
        Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
            mybase.NewCommon(sysArgs, transaction)
            Me.ClassNameAsWords = GrowingRegion.ClassNameToText
            Me.UsesDeletedDate = True
        End Sub

    ''' <summary>
    ''' Hands the base class this type's SELECT text for opening records.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return GrowingRegion.FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData Property "

        ''' <summary>
        ''' The getter converts the current row to a dictionary. The setter writes a dictionary into
        ''' the row, creating one via NewData when none exists, then rebuilds OldId, the new-record
        ''' flag and RecordIsDeleted from the loaded values.
        ''' </summary>
        Public Overrides Property RecordData() As Dictionary(Of Object, Object)
            Get
                Return Data.DataRowToRecordData(mDataRow)
            End Get
            Set(ByVal value As Dictionary(Of Object, Object))

                If mDataRow Is Nothing Then
                    NewData()
                End If
                RecordDataToDataRow(value, mDataRow)
                ' Set flags used by business classes to verify record.
                MyBase.OldId = Me.ID
                ' A dictionary with GrowingRegionId 0 makes the object new, so the next SaveRecord
                ' inserts; any other id updates that row.
                MyBase.mbIsNew = CInt(mDataRow.Item("GrowingRegionId")) = 0
                ' Set the record delete status
                Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
            End Set
        End Property

#End Region

#Region " Data Table Initialisation Function "

        ''' <summary>
        ''' Defaults give a fresh row an id of 0, empty strings, the empty deletion marker and no
        ''' timestamp. CreatedDateTime has no default and stays DBNull until set.
        ''' </summary>
        Protected Overrides Sub mDataTableInit()
            Dim tmpdatacolumn As DataColumn
            mDataTable = New DataTable

            With mDataTable
                tmpdatacolumn = New DataColumn("GrowingRegionId", GetType(Integer))
                tmpdatacolumn.DefaultValue = 0
                .Columns.Add(tmpdatacolumn)
                tmpdatacolumn = New DataColumn("GrowingRegionCode", GetType(String))
                tmpdatacolumn.DefaultValue = ""
                .Columns.Add(tmpdatacolumn)
                tmpdatacolumn = New DataColumn(GrowingRegion.DISPLAY_FIELDNAME, GetType(String))
                tmpdatacolumn.DefaultValue = ""
                .Columns.Add(tmpdatacolumn)
                tmpdatacolumn = New DataColumn("DeletedDate", GetType(Date))
                tmpdatacolumn.DefaultValue = Constants.EmptyDateValue
                .Columns.Add(tmpdatacolumn)
                tmpdatacolumn = New DataColumn("CreatedDateTime", GetType(Date))
                .Columns.Add(tmpdatacolumn)
                tmpdatacolumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
                tmpdatacolumn.DefaultValue = Nothing
                .Columns.Add(tmpdatacolumn)

            End With
        End Sub

#End Region

#Region " Interface implementation "

        ''' <summary>
        ''' Used during file import: the code's format is checked first, then the code must open an
        ''' existing record. A missing or bad code returns Failed with a fixed message, and a lookup
        ''' failure or any exception returns an Error result naming the code.
        ''' </summary>
        Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

            Try
                Dim mResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

                ' Only the Failed status triggers the override, so any other status from
                ' ValidateObjectCode continues to the database lookup with its own message.
                If mResult.Result = IMethodResult.MethodResultStatus.Failed Then
                    mResult.ErrorMessage = "Growing Region is required"
                    Return mResult
                End If

                Dim r = OpenRecordByGrowingRegionCode(code)
                ' A failed open is thrown and caught just below, so it is reported with the same
                ' "Error opening growing region" text as unexpected exceptions.
                If r.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(r.ErrorMessage)
                r = Nothing
                Return mResult
            Catch ex As Exception
                Return New MethodResult(IMethodResult.MethodResultStatus.Error, String.Format("Error opening growing region {0}. {1}", code, ex.Message))

            End Try

        End Function

#End Region


    End Class
