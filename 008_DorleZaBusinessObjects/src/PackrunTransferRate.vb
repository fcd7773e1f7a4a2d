Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' -----------------------------------------------------------------------------
''' Class	: PackrunTransferRate : BaseBusinessClass
''' 
''' <Summary>
''' Functionality for operations relating to the "PackrunTransferRate" table.
''' </Summary>
''' -----------------------------------------------------------------------------
<DataContract()> Public Class PackrunTransferRate
    Inherits BaseBusinessClass

    ' The display fieldname for the "PackrunTransferRate" table.
    ' Declared as a constant - this assists in making the filtering of data an easier task than it used to be.
    ' Refer to the FilterArguments sub-class at the end of this file if you want to apply a filter to the SELECT function below.
    Public Const DISPLAY_FIELDNAME As String = "PackrunID"
    Public Const ClassNameToText As String = "Packrun Transfer Rate"
    
    ' This Is the Table Name definition that can be used by This file and outside.
    Public Const TABLE_NAME As String = "[dbo].[PackrunTransferRate]"

    Private _packrun As Packrun ' Belongs to Packrun
    Private _product As Product ' Belongs to Product

    ' This is only going to be True in exceptional circuimstances, as requested.
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT PackrunTransferRateID, PackrunID As [Packrun] FROM [dbo].[PackrunTransferRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunID"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. Any property not listed, for
    ''' example Packrun or Product, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName([m] As System.Reflection.MemberInfo) As String
        Dim fld As String
        Select Case m.Name
            Case "ID"
                fld = FieldNames.Id
            Case "PackrunId"
                ' DISPLAY_FIELDNAME and FieldNames.PackrunId are both "PackrunID", so either
                ' constant names the same column.
                fld = DISPLAY_FIELDNAME
            Case "ProductId"
                fld = FieldNames.ProductId
            Case "Rate"
                fld = FieldNames.Rate
            Case "DeletedDate"
                fld = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fld = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fld = FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fld
    End Function

#Region " BaseBusinessClass Implementation "

    ''' <summary>
    ''' This is variable should be overwritten and set to FALSE if the derived class doesn't have Active and Inactive Records.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' False turns off the generic active/inactive UI for this class.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' This shows the PackrunId number, for example "42", or "-1" for a fresh AddNew row.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only PackrunId is included, so two rates for different products in the same packrun share a
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New StringBuilder

            ' Leave the fancy layout and indenting in the UI.
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(PackrunId.ToString)

            Return s.ToString
        End Get

    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' Must match FieldNames.Id, because ID, Clone and the save code read and write this
            ' column by that literal name.
            Return "PackrunTransferRateID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackrunTransferRateID"
        End Get
    End Property

    ''' <summary>
    ''' Property used by ComboBoxStrip to determine Display Column when combo is used to show list of files
    ''' Not Override-ing properties anymore.
    ''' </summary>
    ''' <value>This variable set to the "DISPLAY_FIELDNAME" variable.</value>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' "[dbo].[PackrunTransferRate]"
    ''' </summary>
    ''' <value>tablename</value>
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
    ''' Unique key of Record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which is the value that marks a record as new elsewhere in
            ' this class.
            If IsDBNull(mDataRow.Item("PackrunTransferRateID")) Then
                Return 0
            Else
                Return mDataRow.Item("PackrunTransferRateID")
            End If
        End Get
        Set(value As Object)
            ' Assigning Nothing or DBNull stores DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PackrunTransferRateID") = System.DBNull.Value
            Else
                mDataRow.Item("PackrunTransferRateID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Field name for Packrun
    ''' </summary>
    <DisplayName("Packrun"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "PackrunID"),
    Required(ErrorMessage:="Packrun is required"),
    UIHint("DDLPackruns"),
    RadListFilter(True)>
    Public Property PackrunId As Integer
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Business Class property for accessing single Packrun
    ''' </summary>
    ''' <value>Packrun</value>
    ''' <remarks></remarks>
    Public ReadOnly Property Packrun As Packrun
        Get
            ' The related Packrun is created once and then reused. It is reloaded only when its ID
            ' differs from PackrunId. A PackrunId of -1 gives a blank new Packrun instead of a
            ' database read.
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If CInt(.ID) <> PackrunId Then
                    'require to load a new Packrun record from the database.
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(PackrunId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access tries the
                            ' load again instead of returning a half-loaded object.
                            _packrun = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' Field name for Product
    ''' </summary>
    <DisplayName("Product"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "ProductID"),
    Required(ErrorMessage:="Product is required"),
    UIHint("DDLProducts"),
    RadListFilter(True)>
    Public Property ProductId As Integer
        Get
            Return mDataRow.Item(FieldNames.ProductId)
        End Get
        Set(value As Integer)
            mDataRow.Item(FieldNames.ProductId) = value
        End Set
    End Property

    ''' <summary>
    ''' Business Class property for accessing single Product
    ''' </summary>
    ''' <value>Product</value>
    ''' <remarks></remarks>
    Public ReadOnly Property Product As Product
        Get
            ' Works the same way as Packrun: the cached Product is reloaded only when ProductId
            ' changes, -1 gives a blank Product, and a failed open clears the cache and throws.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    'require to load a new Product record from the database.
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(ProductId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Field name for Rate
    ''' </summary>
    <DisplayName("Rate"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "Rate"),
    StringLength(12),
    Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            Return mDataRow.Item(FieldNames.Rate)
        End Get
        Set(value As Decimal)
            mDataRow.Item(FieldNames.Rate) = value
        End Set
    End Property

    ''' <summary>
    ''' Field name for DeletedDate
    ''' </summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' DateTime.MinValue is mapped to Constants.EmptyDateValue. Any other value marks the
            ' record as deleted, and RecordIsDeleted is set from the mapped value before it is
            ' stored.
            If value = System.DateTime.MinValue Then
                ' The min date will not export to a Datatable very well, so we will set it to something explicit.
                value = Constants.EmptyDateValue
            End If
            ' Set the internal variable to indicate if this object has been flagged as deleted.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Field name for CreatedDateTime
    ''' </summary>
    <DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default in mDataTableInit, so a row that did not come from AddNew
            ' or the database holds DBNull. That case returns Date.MinValue.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow.Item(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Field name for ConcurTimeStamp
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[PackrunTransferRate]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new, unsaved record has no stamp, so Nothing is returned until the first
            ' successful save reads one back.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow.Item(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public Overrides Sub AddNew()
        ' Calls the AddNew function in the base class which will create a new object and request that all
        '  fields be initialised to their Default values
        mbIsNew = True
        ' OldId 0 together with mbIsNew makes the next save an INSERT. The timestamp check uses
        ' OldId as well.
        OldId = 0
        RecordIsDeleted = False
        'normally have a record in the dataset in memory however this is a new record.
        mDataRow = CreateDataRow()
        ' The insert statement does not send CreatedDateTime, so this local clock value is held
        ' only in memory.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        ' An empty DeletedDate means active. The setter's mapping is bypassed here, so
        ' RecordIsDeleted is cleared explicitly above.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Every field except the key is kept, including the old ConcurTimeStamp and CreatedDateTime.
    ''' With mbIsNew set, the next save inserts a new row, and the insert only reads the timestamp
    ''' as output, so the copied stamp is not used.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0 'This is a new record.
        mDataRow.Item("PackrunTransferRateID") = 0 ' Ensure the PrimaryKey not cloned too.
    End Sub

#End Region

#Region " Methods "

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull is reported as not existing. Any other value goes through CInt, which throws if
        ' it is not numeric.
        If IsDBNull(value) Then Return False
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        With eArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(eArgs)
    End Function


#End Region

#Region " Properties "

#End Region

#Region " Subs & Functions "

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row carrying the column defaults from mDataTableInit,
        ' which InitDataRow uses as a template for the given row.
        Dim tmpDataRow As DataRow = New PackrunTransferRate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, tmpDataRow, PackrunTransferRate.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the fieldnames available for the object.
    ''' </summary>
    ''' <returns>Returns the full fieldname(s) for the mapped Tablename fields.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " Open, Save Record Functions "

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so a Nothing id also gets the warning. A non-numeric value throws
        ' InvalidCastException.
        If CInt(value) = 0 Then
            'In the case where ID hasn't been specified, we can't possibly open a record.
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Else
            Dim eArgs As New PackrunTransferRate.FilterArguments()
            With eArgs
                .ClearFilterParameters()
                ' The constructor's DeletedDate parameter is cleared before the key is set, so the
                ' lookup is made on the key alone.
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(eArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim soM As New MethodResult
        ' The action is fixed before the save because mbIsNew is cleared once the write succeeds.
        ' Computing it afterwards would report every insert as an update to SaveRecordAudit and
        ' Broadcast.
        Dim rSAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.objectAdded,
                                                              IObjectEvents.zalbeRexAction.objectUpdated)

        ' WCF and WebAPI clients hand the whole save to DalvaVanProvider. ValidateRecord, the
        ' timestamp check and the SQL below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rSAction, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return providerResult
            Case Else

                ' Reset on every local save, so a flag left from an earlier concurrency failure
                ' does not persist after a later attempt.
                ReOpenRequired = False

                ' Temporary while consolidating all validation into one place within the overridable ValidateRecord function.
                Dim tmpErrors As List(Of IValidateRecordResult) = ValidateRecord()

                ' Database checks add to the same list as ValidateRecord. Field errors and a stale
                ' timestamp are reported together, and nothing is written while either list has
                ' entries.
                ValidateRecordUsingDatabase(tmpErrors)

                If tmpErrors.Count > 0 Then
                    Dim ex As New MethodResult(tmpErrors)
                    Return ex
                End If

                ' When there are no changes, the method returns Success without writing, auditing
                ' or broadcasting.
                If HasChanges = False Then
                    'no changes required to be saved to the database.
                    Dim ex As New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Return ex
                End If

                Try
                    With mDb
                        ' Get the "create" command function that will create the correct command with the relevant content for this call of it.
                        Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Execute the command to save the data to the database.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                            ReOpenRequired = True ' Reload the record from the database.
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyWarning)
                        Else
                            If mbIsNew Then
                                ' Return a value giving the identity key of the newly added record.
                                ' Strictly the last record added to the database. In the case of a denormalised dataset, the 1st record inserted into the database.
                                mDataRow.Item("PackrunTransferRateID") = CInt(.GetParameterValue(saveCommand, "ReturnId"))
                            End If

                            ' As the concurrency timestamp actually gets set in this call we need to retrieve it back into the data object.
                            ' But only if the column has been specified in the relevant stored procedure - otherwise an error will be thrown.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the stamp
                                ' is always read back. Without it, the next update's WHERE would
                                ' compare against an outdated value and fail.
                                mDataRow.Item("ConcurTimeStamp") = .GetParameterValue(saveCommand, "ConcurTimeStamp")
                            End If

                            ' Save the associated Audit data.
                            SaveRecordAudit(rSAction)

                            ' Ensure that the internal datatable keeps in step with the database
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then
                                Broadcast(rSAction, Me.ID)
                            End If

                            ' Now the data has been saved successfully, make sure that the old identity key is set to the current identity key.
                            OldId = ID
                            mbIsNew = False

                            soM.Result = IMethodResult.MethodResultStatus.Success
                        End If
                    End With
                Catch ex As Exception
                    ' Exceptions from command creation, execution, audit or broadcast come back as
                    ' a failed MethodResult instead of propagating. In that case mbIsNew and OldId
                    ' keep their pre-save values.
                    soM = New MethodResult("Error Saving Packrun Transfer Rate", ex)
                End Try
                Return soM
        End Select

    End Function

    ''' <summary>
    ''' WCF and WebAPI clients pass the whole checked list to DalvaVanProvider. Only other client
    ''' types work through the values locally.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient , ISystemArguments.ClientTypeIndex.WebAPI
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return providerResult
            Case Else
                Dim parentIDValue As Integer = CInt(parentId)
                Dim filterArgs As New PackrunTransferRate.FilterArguments()
                With filterArgs
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1
                        Dim fieldID As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .PackrunId = parentIDValue
                        .ProductId = fieldID
                        If RecordExists(filterArgs) = False Then
                            'uncheck record does not exist, so need to add it.
                            AddNew()
                            PackrunId = parentIDValue
                            ProductId = fieldID
                            Dim result As IMethodResult = SaveRecord(False)
                            ' Processing stops at the first non-Success result. The remaining
                            ' checked and unchecked values are not processed.
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                    For i = 0 To unCheckedValues.Length - 1
                        Dim fieldID As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .PackrunId = parentIDValue
                        .ProductId = fieldID
                        If RecordExists(filterArgs) Then
                            'unchecked record still exists, so needs to be deleted.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                'If we got to here, all deletes and inserts have completed successfully
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Create a DbCommand object for the appropriate Insert or Update Function depending on the internal state of the data record.
    ''' </summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <param name="bIsInsert">Either True if this is an insert operation or false if it is and update operation.</param>
    ''' <returns>A database command object wrapping the appropriate database command and relevant collection of Parameters.</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The command kind follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so an insert command always gets an output-only
        ' timestamp parameter.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            ' A New record will always be inserted to the Database.
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            ' An existing record will always be updated in the database, even if that is flagging as record as deleted.
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Add the Table Column parameter here as the code is the same in either case
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'inserting a new record on the database.
        Dim cmdSQL As New StringBuilder
        cmdSQL.Append("INSERT INTO [dbo].[PackrunTransferRate](")
        cmdSQL.Append(DISPLAY_FIELDNAME)
        cmdSQL.Append(", ProductID")
        cmdSQL.Append(", Rate")
        cmdSQL.Append(", DeletedDate")
        cmdSQL.Append(") VALUES(")
        cmdSQL.Append(" @PackrunID")
        cmdSQL.Append(", @ProductID")
        cmdSQL.Append(", @Rate")
        cmdSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, not one made by a
        ' trigger. Both the new key and the server-generated timestamp come back in one round
        ' trip.
        cmdSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunTransferRate] WHERE PackrunTransferRateID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(cmdSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'updating an existing record in the database.
        Dim cmdSQL As New StringBuilder
        cmdSQL.Append("UPDATE [dbo].[PackrunTransferRate] SET ")
        cmdSQL.Append(SaveRecordUpdateSQLGet())
        ' This WHERE is the optimistic concurrency check. If another user has saved the row since
        ' it was loaded, its ConcurTimeStamp no longer matches, the UPDATE changes zero rows, and
        ' SaveRecord turns that zero into a ConcurrencyWarning.
        cmdSQL.Append(" WHERE PackrunTransferRateID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs even when the UPDATE matched nothing, so the output timestamp is the
        ' row's current one. It is only copied into the object on the success path.
        cmdSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunTransferRate] WHERE PackrunTransferRateID=@WhereId")

        Dim tmpDbCommand As DbCommand = myDb.GetSqlStringCommand(cmdSQL.ToString)
        ' OldId is used here, not ID, so the command targets the row as it was loaded even if ID
        ' has since been changed. After a successful save, OldId is set to ID so the two agree
        ' again.
        myDb.AddInParameter(tmpDbCommand, "WhereId", DbType.Int32, OldId)

        Return tmpDbCommand
    End Function

    ''' <summary>
    ''' Add the field's Parameters for the supplied database command object.
    ''' </summary>
    ''' <param name="myDb">Reference to the database object.</param>
    ''' <param name="myDbCommand">Reference to the command object to append the table's column parameters to.</param>
    ''' <param name="bIsInsert">Either True if this is an insert operation or false if it is and update operation.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' These parameter names are shared by the insert and update commands. The insert text uses
        ' @PackrunID, @ProductID, @Rate and @DeletedDate, so renaming a field constant means
        ' changing that text too.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, Rate)
        ' DeletedDate is always sent, including the empty value for an active record.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        'ConcurTimeStamp parameter needs to be added here as the code is exactly the same for insert or update.
        Dim parameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no prior stamp, so the parameter only carries the server value back. An
        ' update sends the loaded stamp in for the WHERE test and receives the new one in the same
        ' parameter.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If
        ' SaveRecord reads ReturnId only for inserts. The UPDATE assigns it from @WhereId anyway,
        ' so both statements declare it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation "

    ''' <summary>
    ''' Validate the data in the class variables before Inserting to the database.
    ''' </summary>
    ''' <returns>string - containing any messages that will need to be reported to the user.</returns>
    ''' <remarks>
    ''' Will halt the code if there is an error.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Zero or a negative value counts as missing for the two keys, and exactly zero for Rate.
        ' Any other rate, including a negative one, passes.
        Dim ValidateErrors As New List(Of IValidateRecordResult)()
        If PackrunId <= 0 Then _
            ValidateErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun must be specified."))
        If ProductId <= 0 Then _
            ValidateErrors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        If Rate = 0D Then _
            ValidateErrors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        Return ValidateErrors
    End Function

    ''' <summary>
    ''' Validate the data to before saving to the database using various database queries.
    ''' </summary>
    ''' <param name="errors">Return Errors using this reference object.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Does the Record on the database have a different Concurrency Timestamp? - Will need to avoid concurrent updates.
        If IsTimeStampCurrent() = False Then
            ' A stale timestamp is reported as a field error on ConcurTimeStamp, which makes
            ' SaveRecord return before any SQL runs.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Check the Database to see if the fields have been changed whilst this object has been kept in memory.
    ''' </summary>
    ''' <remarks>Will halt the code if there is an error.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a constant with a value, so this early return is not
        ' taken. The comparison uses OldId, the key the object was loaded with.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        ' Check to see if Time stamp is as expected.
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        With eArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(eArgs)
    End Function

#End Region

#Region " Delete Functions "

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" continues to the
        ' delete path, and a Nothing value throws before any check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where PackrunTransferRateID has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                    Dim providerResult As New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.objectDeleted, value)
                        End If
                        providerResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        providerResult.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return providerResult
                Case Else
                    Try
                        Dim result As IMethodResult = OpenRecord(value)

                        ' A record whose DeletedDate is earlier than the server's current date is
                        ' treated as already deleted. Success is returned with nothing changed,
                        ' unless EnforceDelete is set. This test runs only after
                        ' OpenRecord succeeded.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        ' True is passed whatever the caller supplied. On this path DeleteRecordOK
                        ' can stop the delete only with an error, never with a warning.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        'Give the inheritor classes the chance to delete their dependants
                        'whilst we are assured this object can be deleted
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        Dim eArgs As New PackrunTransferRate.FilterArguments()
                        With eArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With

                        Using deleteCommand As DbCommand = CreateDeleteDbCommand(eArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                        End Using

                        RecordIsDeleted = True
                        DeleteRecordAudit()

                        ' The event carries the id that was requested, not Me.ID.
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.objectDeleted, value)

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' A SqlException with this Number is reported through
                        ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                        ' generic message below.
                        If TypeOf (ex) Is System.Data.SqlClient.SqlException _
                        AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If

                        Return New MethodResult("Error Deleting 'Packrun Transfer Rate' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as a Warning. On the local path nothing fills its messages, so the
        ' tests below fall through to Success.
        Dim checkResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) Then
                    checkResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    checkResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return checkResult
            Case Else

                Dim recordDescriptor As String = ClassNameAsWords

                ' Can we safely delete this record ?
                'Place additional validation here.
                If Len(checkResult.ErrorMessage) > 0 Then
                    'No - explain to the user why
                    Return checkResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(checkResult.WarningMessage) > 0 Then
                    'Yes but ask 1st for YES / NO confirmation
                    Return checkResult
                End If

                'OK - We can safely delete it now.
                checkResult.Result = IMethodResult.MethodResultStatus.Success
                Return checkResult
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackrunTransferRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes with the constructor's default DeletedDate parameter as the only filter, and
    ''' broadcasts no events.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        Return DeleteRecordsByFilterArguments(eArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all child records of the specified ID.
    ''' </summary>
    ''' <param name="value">The id of the Packrun Transfer Rate records to delete this child data for.</param>
    ''' <remarks>Each object type will implement this to enable children to be deleted.</remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Transfer Rate", ex)
        End Try
    End Function

#Region "Delete Concurrency Timestamp Functions"

    ''' <summary>
    ''' The constructor's DeletedDate parameter stays in place unless EnforceDelete is set, in which
    ''' case it is cleared before the caller adds its own filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackrunTransferRate.FilterArguments
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        If EnforceDelete Then
            eArgs.ClearFilterParameters()
        End If
        Return eArgs
    End Function

    ''' <summary>
    ''' Removes every rate for one packrun, subject to the default DeletedDate filter unless
    ''' EnforceDelete is set.
    ''' </summary>
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim eArgs As PackrunTransferRate.FilterArguments = GetDeleteFilterArguments()
        eArgs.PackrunId = value
        Return DeleteRecordsByFilterArguments(eArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim eArgs As PackrunTransferRate.FilterArguments = GetDeleteFilterArguments()
        eArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(eArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivate Functions "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then

            ' Before Deleting the record Optionally ensure that the record is flagged as deleted in the database.
            Dim deletedRecord As New PackrunTransferRate(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = deletedRecord.OpenRecord(value)
            ' Failures are thrown as ApplicationException with the result's message, not returned.
            ' A save that fails at 844 leaves the record still deleted.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
            ' When re-instating this date is used as a filter to relink all related Child records that were delete with the parent
            ' clearly any child record deleted outside of this date shouldn't be re-instated.
            Dim originalDeletedDate As Date = deletedRecord.DeletedDate.AddMinutes(-1)
            deletedRecord.DeletedDate = Constants.EmptyDateValue
            result = deletedRecord.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' This class overrides the hook with an empty body, so no child records are reactivated from
    ''' here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#End Region

#Region " Fetch By Function calls "

    Public Function PackrunTransferRates() As IQueryable(Of PackrunTransferRate)
        Return PackrunTransferRates(New PackrunTransferRate.FilterArguments)
    End Function

    ''' <summary>
    ''' All matching rows are loaded into memory first. The IQueryable wraps an array, so further
    ''' LINQ operators run in memory and not against the database.
    ''' </summary>
    Private Function PackrunTransferRates(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunTransferRate)
        Dim rObjects As New List(Of PackrunTransferRate)
        ' The column list must match FieldNames.OpenRecordSelect, because each row is handed to
        ' OpenRecordByDataRow.
        Dim tSelect As String = "SELECT  PackrunTransferRateID, PackrunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunTransferRate]"
        Dim datTable As DataTable
        Dim eArgs As PackrunTransferRate
        Dim tWhere As String = String.Empty ' Will be Filled from filterArgs in CreateCommand function below.
        Using listCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tSelect, tWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using
        For Each oDataRow As DataRow In datTable.Rows
            eArgs = New PackrunTransferRate(mSysArgs, mDbTransaction)
            eArgs.OpenRecordByDataRow(oDataRow)
            rObjects.Add(eArgs)
        Next
        Return rObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackrunTransferRate.FilterArguments)
    End Function

    ''' <summary>
    ''' Return a Datatable of all records filtered by filterArgs.OptionalStringArgument.
    ''' </summary>
    ''' <param name="filterArgs">The optional argument used to filter Class.OptionalStringArgument arithmetic operators must be specified.</param>
    ''' <returns>Datatable containing all objects matching the specified search criteria.</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' WCF and WebAPI clients get the list from DalvaVanProvider, and the SQL below is never
        ' run for them.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinCommFoundationClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebAPI Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If
        Dim fromSql As String
        Dim orderBySql As String
        Dim extraSql As String
        Dim filterArgCheck As String = filterArgs.OptionalStringArgument
        ' Only an empty OptionalStringArgument is supported. Any other value throws
        ' SystemException.
        Select Case filterArgCheck
            Case ""
                ' LIST_SQL returns only the key and PackrunID aliased as Packrun. There is no
                ' join, so the list shows the packrun number, not its description.
                fromSql = PackrunTransferRate.LIST_SQL
                orderBySql = PackrunTransferRate.LIST_SQL_ORDER_BY
                extraSql = ""
            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As DataTable
        Using listCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fromSql, whereSql, orderBySql, extraSql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackrunTransferRate.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSQL, orderBySQL, extraSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                extraSql = ""
                orderBySQL = ""
                ' The LEFT OUTER JOIN keeps rates whose Packrun row is missing. Their display text
                ' is NULL and they sort with the NULLs.
                selectSQL = "SELECT  [dbo].[PackrunTransferRate].PackrunTransferRateID As [ID], [dbo].[Packrun].Comments AS [Packrun] FROM [dbo].[PackrunTransferRate] " &
                " LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunTransferRate].PackrunID = [dbo].[Packrun].PackrunId"
                ' add additional sorting layers to the ordering of these lists.
                orderBySQL = " ORDER BY dbo.Packrun.Comments ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, extraSql)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Any additional duplication checks beyond the primary key and the restrict to column entries should be entered here.
        Dim arrTestFields As String() = {} ' Built from GetMappedFieldNames which will add the RestrictToColumn name automatically.
        arrTestFields = GetMappedFieldNames(arrTestFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, arrTestFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' An empty order clause is passed, so rows come back in whatever order the server returns.
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' Return a Dataset containing a list of records for use in CoolAid List Object.
    ''' </summary>
    ''' <param name="filterArgs">Use this optional object to add filter criteria.</param>
    ''' <returns>Dataset containing all objects</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New PackrunTransferRate.FilterArguments
        Dim selectSQL, orderBySQLTemp, extraSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' ALL of the table columns should be listed and aliased here.
                selectSQL = "SELECT [dbo].[PackrunTransferRate].PackrunTransferRateID AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments AS [Packrun], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PackrunTransferRate].Rate AS [Rate], [dbo].[PackrunTransferRate].DeletedDate AS [Deleted Date], [dbo].[PackrunTransferRate].ConcurTimeStamp AS [Concur Time Stamp]" _
                      & " FROM [dbo].[PackrunTransferRate] " _
                                    & " INNER JOIN dbo.[Packrun] ON [dbo].[PackrunTransferRate].[PackrunID] = dbo.[Packrun].[PackrunId]" _
                                    & " INNER JOIN dbo.[Product] ON [dbo].[PackrunTransferRate].[ProductID] = dbo.[Product].[ProductId]"
                extraSql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, extraSql)
    End Function

    ' The FetchDataSet returns a dataset containing all the records in the table specified by the MainTable property.
    ' And any other related tables.  Generally used for Reports or Client side caching of data.
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' On the local path no fetch name is supported, and every call throws
                ' SystemException.
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ' The Generic Operation is intended to be used to perform specific Server side processing i.e. where a service
    ' to strip unwanted XML Tags out of the data was needed.
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' On the local path every method name fails, with errmsg set and False returned.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ' The PerformGenericOperation function is designed for passing a dataset from RadStudio to the server for processing
    ' then returning an updated dataset back to the client.
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' On the local path every fetch name fails, with errMsg set and False returned.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsPackrunTransferRates() As List(Of PackrunTransferRate)
        ' Nothing is passed instead of a new FilterArguments, so the constructor's DeletedDate
        ' parameter is not applied here as it is in PackrunTransferRates().
        Return ListAsPackrunTransferRates(Nothing)
    End Function
    Private Function ListAsPackrunTransferRates(ByVal filterArgs As IFilterArguments) As List(Of PackrunTransferRate)
        Dim rObjects As New List(Of PackrunTransferRate)
        Dim tSelect As String = "SELECT  PackrunTransferRateID, PackrunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunTransferRate]"
        Dim datTable As DataTable
        Dim eArgs As PackrunTransferRate
        Dim tWhere As String = String.Empty ' Will be Filled from filterArgs in CreateCommand function below.
        Using listCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tSelect, tWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using
        For Each oDataRow As DataRow In datTable.Rows
            eArgs = New PackrunTransferRate(mSysArgs, mDbTransaction)
            eArgs.OpenRecordByDataRow(oDataRow)
            rObjects.Add(eArgs)
        Next
        Return rObjects
    End Function

    Public Function PackrunTransferRatesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        ' The ">=" operator keeps rows whose DeletedDate is on or after deletedDate. PackrunId is
        ' then matched exactly.
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.PackrunId = value
        Return PackrunTransferRates(eArgs)
    End Function
    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.PackrunId = value
        Return ListAsDataTable(eArgs)
    End Function
    Public Function ListAsPackrunTransferRatesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.PackrunId = value
        Return ListAsPackrunTransferRates(eArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.PackrunId = value
        Return FetchListForComboControl(eArgs)
    End Function
    
    Public Function PackrunTransferRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.ProductId = value
        Return PackrunTransferRates(eArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.ProductId = value
        Return ListAsDataTable(eArgs)
    End Function
    Public Function ListAsPackrunTransferRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.ProductId = value
        Return ListAsPackrunTransferRates(eArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.ProductId = value
        Return FetchListForComboControl(eArgs)
    End Function

    Public Function PackrunTransferRatesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = value
        Return PackrunTransferRates(eArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = value
        Return ListAsDataTable(eArgs)
    End Function

    Public Function ListAsPackrunTransferRatesByDeletedDate(ByVal value As Date) As List(Of PackrunTransferRate)
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = value
        Return ListAsPackrunTransferRates(eArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(eArgs)
    End Function


    ''' <summary>
    ''' Counts with the same filters as ListAsDataTableByPackrunId, so the count and the list agree
    ''' for the same arguments.
    ''' </summary>
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.PackrunId = value
        Return RecordCount(eArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = deletedDate
        eArgs.ProductId = value
        Return RecordCount(eArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim eArgs As New PackrunTransferRate.FilterArguments()
        eArgs.DeletedDate(">=") = value
        Return RecordCount(eArgs)
    End Function


#End Region

#Region " The special 'Shared' Fieldname Object "

#Region " FilterArguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " PrimaryKey Property "

        ''' <summary>
        ''' The Primary Key Search is used
        ''' from within the Select Function above to set the XXX_Id and retrieve a specific record.
        ''' </summary>
        ''' <value>The primary key value to be assigned to the search parameter.</value>
        ''' <param name="arithOperator">Optional parameter used to specify the type of search to perform for the specified value, defaults to equals "="</param>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " Packrun Property "

        ''' <summary>
        ''' PackrunId Property
        ''' </summary>
        ''' <value>The exact PackrunId value to be assigned to the search parameter.</value>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Product Property "

        ''' <summary>
        ''' ProductId Property
        ''' </summary>
        ''' <value>The exact ProductId value to be assigned to the search parameter.</value>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Rate Property "

        ''' <summary>
        ''' Rate Property
        ''' </summary>
        ''' <value>The exact Rate value to be assigned to the search parameter.</value>
        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " DeletedDate Property "

        ''' <summary>
        ''' DeletedDate Property
        ''' </summary>
        ''' <value>The exact DeletedDate value to be assigned to the search parameter.</value>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both ends of a DeletedDate range in one call, in place of two
            ' operator-qualified assignments.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

#End Region

#Region " CreatedDateTime Property "

        ''' <summary>
        ''' CreatedDateTime Property
        ''' </summary>
        ''' <value>The exact CreatedDateTime value to be assigned to the search parameter.</value>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

#End Region

#Region " ConcurTimeStamp Property "

        ''' <summary>
        ''' ConcurTimeStamp Property
        ''' </summary>
        ''' <value>The exact ConcurTimeStamp value to be assigned to the search parameter.</value>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Constructors "
        Public Sub New()

            ' Every new FilterArguments starts with this DeletedDate parameter. Lookups that call
            ' ClearFilterParameters before setting their own fields drop it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

#End Region

    End Class

#End Region

#Region " FieldNames "
    ''' <summary>
    ''' Id and PackrunTransferRateId name the same key column. ToArray lists it only once.
    ''' </summary>
    Public Class FieldNames
        ' This lists the fields associated with the table and the select statement that opens a record.
        Public Const Id As String = "PackrunTransferRateID"
        Public Const PackrunTransferRateId As String = "PackrunTransferRateID"
        Public Const PackrunId As String = "PackrunID"
        Public Const ProductId As String = "ProductID"

        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' This statement must reflect this tables fieldnames.
        Public Const OpenRecordSelect As String = "SELECT  PackrunTransferRateID, PackrunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunTransferRate]"

        ''' <summary>
        ''' The order follows the table definition. InitDataRow copies these columns from a freshly
        ''' built row.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.PackrunTransferRateId,
            FieldNames.PackrunId,
            FieldNames.ProductId,
            FieldNames.Rate,
            FieldNames.DeletedDate,
            FieldNames.CreatedDateTime,
            FieldNames.ConcurTimeStamp
            }
        End Function
    End Class

#End Region

#Region " Constructors & Destructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords supplies the record name used in messages such as the open and delete
        ' errors.
        MyBase.ClassNameAsWords = ClassNameToText
        ' Read in if this record will be marked as Deleted on the Database. Will investigate in a different manner
        MyBase.UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Properties(RecordData) getter.  Sets the object's data using the values from a supplied dictionary. "

    ''' <summary>
    ''' Get or set the RecordData. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

        ' A missing row is created first so that RecordDataToDataRow has a target.
        If mDataRow Is Nothing Then
            ' New data will be all that's in RecordData
            NewData()
        End If

            ' Populate our inner DataRow with RecordData
            Data.RecordDataToDataRow(value, mDataRow)

            ' Update our internal knowledge as to whether this object represents a New record or not
            OldId = Me.ID
            ' A key of 0 makes the next save an INSERT, and any other key makes it an UPDATE. A
            ' DBNull key makes CInt throw here.
            mbIsNew = (CInt(mDataRow("PackrunTransferRateID")) = 0)

            ' Set our internal variable to indicate if this object has been flagged as deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " DataSource methods - Should not be overridden "

    ''' <summary>
    ''' DataTable - The DataTable definition replicating the structure of the equivalent database table.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            ' 0 is the key of an unsaved record, and the code checks for it in OpenRecord,
            ' RecordData and Clone.
            dc = New DataColumn(FieldNames.Id, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            ' New rows start with -1 for PackrunID and ProductID. The Packrun and Product
            ' properties treat -1 as no related record.
            dc = New DataColumn(PackrunTransferRate.FieldNames.PackrunId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ProductId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.Rate, GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            ' No default is set, so CreatedDateTime stays DBNull until AddNew or a database load
            ' fills it.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dc)

            ' A null stamp default lets the getter return Nothing for unsaved rows.
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)


        End With
    End Sub

#End Region

#End Region

End Class
