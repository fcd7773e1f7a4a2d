Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' CustomerToSubCustomer holds one sub-customer code and description for a customer. It is saved
''' with a ConcurTimeStamp check, and deletion is recorded in DeletedDate. Desktop clients send
''' every data operation through DalvaVanProvider instead of SQL.
''' </summary>
<DataContract()>
Public Class CustomerToSubCustomer
    Inherits BaseBusinessClass


    Public Const DISPLAY_FIELDNAME As String = FieldNames.SubCustomerDescription
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Const ClassNameToText As String = "Customer To Sub Customer"
    Public Const TABLE_NAME As String = "[dbo].[CustomerToSubCustomer]"

    Private _customer As Customer


    Public SkipDbUniquesness As Boolean


    'Note: SQL List definitions are specified here so that the calling them the FetchList method can be easily overriden


    Private Const LIST_SQL As String = "SELECT CustomerToSubCustomerId, SubCustomerCode As [Sub Customer Code], " & _
                "SubCustomerDescription As [Sub Customer Description] FROM [dbo].[CustomerToSubCustomer]"

    ''' <summary>
    ''' The leading space is needed because this text is joined directly after the WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubCustomerDescription"

    ''' <summary>
    ''' Create a new instance of this types FilterArguments object.
    ''' </summary>
    ''' <returns>A new instance of FilterArguments.</returns>
    ''' <remarks>This function should not be called directly, the mFilterArguments property manages the object.</remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>Return the name of the table field related to the property.</summary>
    ''' <param name="m">Get information of this property.</param>
    ''' <returns>The tables field name.</returns>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String

        ' Only the properties listed here can be used in filter expressions. Any other name, such
        ' as Customer, throws NotSupportedException.
        Select Case m.Name
            Case "ID" : fieldName = FieldNames.CustomerToSubCustomerId
            Case "SubCustomerCode" : fieldName = FieldNames.SubCustomerCode
            Case "SubCustomerDescription" : fieldName = FieldNames.SubCustomerDescription
            Case "CustomerId" : fieldName = FieldNames.CustomerId

            Case "DeletedDate" : fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime" : fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : fieldName = FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' This returns only SubCustomerCode, and ToString uses it too.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim bldr As StringBuilder = New System.Text.StringBuilder
            If bldr.Length > 0 Then
                bldr.Append(", ")
            End If
            bldr.Append(SubCustomerCode)
            Return bldr.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.SubCustomerCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.CustomerToSubCustomerId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomerToSubCustomerId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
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
    ''' The CustomerToSubCustomerId
    ''' </summary>
    ''' <value>Sets or returns the CustomerToSubCustomerId column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of Object</returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, and 0 means "not saved yet" throughout this class.
            ' OpenRecord and DeleteRecord refuse it, and the RecordData setter treats it as new.
            If IsDBNull(mDataRow(FieldNames.CustomerToSubCustomerId)) Then
                ID = 0
            Else
                ID = mDataRow(FieldNames.CustomerToSubCustomerId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.CustomerToSubCustomerId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomerToSubCustomerId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The SubCustomerCode
    ''' </summary>
    ''' <value>Sets or returns the SubCustomerCode column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of String</returns>
    ''' <remarks></remarks>
    <DisplayName("Sub Customer Code"), _
    RadPropertyKey(TABLE_NAME, FieldNames.SubCustomerCode), _
    Required(ErrorMessage:="Sub Customer Code is required"), _
    StringLength(20)>
    Public Property SubCustomerCode() As String
        Get
            Return CStr(mDataRow(FieldNames.SubCustomerCode))
        End Get
        Set(ByVal value As String)
            ' Values are trimmed before storing, so a whitespace-only entry becomes an empty
            ' string and fails ValidateRecord. For example, "  A1 " is stored as "A1".
            mDataRow(FieldNames.SubCustomerCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The SubCustomerDescription
    ''' </summary>
    ''' <value>Sets or returns the SubCustomerDescription column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of String</returns>
    ''' <remarks></remarks>
    <DisplayName("Sub Customer Description"), _
    RadPropertyKey(TABLE_NAME, FieldNames.SubCustomerDescription), _
    Required(ErrorMessage:="Sub Customer Description is required"), _
    StringLength(50)>
    Public Property SubCustomerDescription() As String
        Get
            Return CStr(mDataRow(FieldNames.SubCustomerDescription))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.SubCustomerDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The CustomerId
    ''' </summary>
    ''' <value>Sets or returns the CustomerId column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Customer"), _
    RadPropertyKey(TABLE_NAME, FieldNames.CustomerId), _
    Required(ErrorMessage:="Customer is required"), _
    RadListFilter(True, 0), _
    UIHint("DDLCustomers")> _
    Public Property CustomerId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.CustomerId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CustomerId) = value
        End Set
    End Property

    ''' <summary>
    ''' The Customer is created once and reused. It is reopened only when its ID no longer matches
    ''' CustomerId, and it shares this object's transaction.
    ''' </summary>
    Public ReadOnly Property Customer As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If CInt(.ID) <> CustomerId Then
                    ' -1 is the column default for CustomerId, meaning no customer has been
                    ' chosen, so an empty Customer is shown rather than a failed open.
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim args As IMethodResult = .OpenRecord(CustomerId)
                        If args.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing so the next read tries again
                            ' instead of returning a half-opened Customer.
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & args.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    ''' <summary>
    ''' The DeletedDate
    ''' </summary>
    ''' <value>Sets or returns the DeletedDate column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of Date</returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is the minimum DateTime value. It is turned into
            ' Constants.EmptyDateValue so "not deleted" has only one stored form.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the date: any value other than Constants.EmptyDateValue
            ' marks the record deleted. AddNew, the RecordData setter and DeleteRecord are the
            ' other places that set it.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' The CreatedDateTime
    ''' </summary>
    ''' <value>Sets or returns the CreatedDateTime column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of Date</returns>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The Concurrency Control member that holds a byte array which is the time stamp of when the record is retrieved, it is checked on any update.
    ''' </summary>
    ''' <value>Returns the ConcurTimeStamp column in the CustomerToSubCustomer record.</value>
    ''' <returns>An instance of Byte</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has no timestamp until its first save reads one back, so Nothing here
            ' means never saved.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If

        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    '''  Put an object into an unmodified state (IsNew=True).
    ''' </summary>
    ''' <remarks>A call to AddNew is required when adding an CustomerToSubCustomer instance via LinqToDatasets SubmitChanges() method on the Linq DataContext.
    ''' Refer to the documentation of this method and
    ''' the LinqToDataset examples provided for more information. 
    ''' Note that the Id number and CreatedDateTime fields are set to default values.</remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list. This client-side value is never
        ' written by SaveRecord and exists only in the in-memory row.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    '''  Clones this instance of the object by doing a record insert.
    ''' </summary>
    ''' <remarks>Requests that the table Id is set to Nothing, while all other data fields remain unchanged.</remarks>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Clone keeps every other field, including DeletedDate and the old ConcurTimeStamp. The
        ' insert treats the timestamp as output only, so the old value is replaced on save.
        mDataRow(FieldNames.CustomerToSubCustomerId) = 0
    End Sub

    ''' <summary>
    '''  Determine if a matching record exists in the database.
    ''' </summary>
    ''' <param name="filterArgs">This instance should be populated with one or more filters before calling this function.</param>
    ''' <returns>A boolean variable which is true if a match is found, false otherwise.</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    '''  Determine if a matching record exists in the database.
    ''' </summary>
    ''' <param name="value">The value of the Id field to match on.</param>
    ''' <returns>A boolean variable which is true if a match is found, false otherwise.</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' Only DBNull returns early. Nothing reaches CInt and becomes 0.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    '''  Initializes the field values of a Data row object
    ''' </summary>
    ''' <param name="dataRow">The row to initialize.</param>
    ''' <remarks>Provide null values for all fields.</remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row built by mDataTableInit, so the row passed in gets
        ' this class's column defaults.
        Dim dr As DataRow = New CustomerToSubCustomer(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    '''  Returns the record Id (table primary key) of the record matching the value of its Sub_Customer_Code field
    ''' </summary>
    ''' <param name="value"> A search value to locate a record in the table.</param>
    ''' <returns>An Integer, the value of the record or Nothing</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    '''  Open a record in the table matching on the value of the Id field.
    ''' </summary>
    ''' <param name="value">The value to use as the SQL select Where parameter to open a record.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks>The method sets the filter on the CustomerToSubCustomerId field, using the "=" operator.</remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt throws for a value that cannot convert to Integer. A zero key is refused without
        ' going to the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    ''' <summary>
    '''  Open record using defined filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">This instance should be populated with one or more filters before calling this function.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    '''  Open a record in the table matching on the value of its Sub Customer Code field.
    ''' </summary>
    ''' <param name="subCustomerCode">The value to use as the SQL select Where parameter to open the record.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks>The method sets the filter on the SubCustomerCode field, using the "=" operator.</remarks>
    Public Function OpenRecordBySubCustomerCode(subCustomerCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubCustomerCode("=") = subCustomerCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    '''  Determine if a matching record exists in the database.
    ''' </summary>
    ''' <param name="subCustomerCode">The value to use as the SQL select Where parameter to match the required record.</param>
    ''' <returns>A boolean variable which is true if a match is found, false otherwise.</returns>
    ''' <remarks>The method sets the filter on the SubCustomerCode field, using the "=" operator</remarks>
    Public Function RecordExistsForSubCustomerCode(subCustomerCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubCustomerCode("=") = subCustomerCode
            Return RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    '''  Save a object's data to a record in the database.
    ''' </summary>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    '''  Save a objects data to a record in the database.
    ''' </summary>
    ''' <param name="broadCastEvents">A boolean, true if SaveEvents of the cache manger are to be fired.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before saving because mbIsNew becomes False once an insert succeeds.
        Dim result As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Created
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Desktop clients hand the whole save to DalvaVanProvider. Local validation, concurrency
        ' checks and the audit below do not run on that path, and events are broadcast only when
        ' the provider reports success.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            Dim providerResult = New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then

                If broadCastEvents Then
                    Broadcast(zalbeRexAction, ID)
                End If
                providerResult.Result = IMethodResult.MethodResultStatus.Successful
            Else
                providerResult.Result = IMethodResult.MethodResultStatus.ServiceError
            End If
            Return providerResult
        End If

        ' This is reset before validation, so a concurrency failure from an earlier attempt does
        ' not carry over to this one.
        Me.ReOpenRequired = False
        ' Validation runs before the HasChanges test. An unchanged record can still fail on a
        ' duplicate code or a stale timestamp, and both database checks run even when there is
        ' nothing to save.
        Dim resultlist As List(Of IValidateRecordResult) = ValidateRecord()  'SqlBaseClasses can throw exceptions
        ValidateRecordUsingDatabase(resultlist)  'SqlBaseClasses can throw exceptions
        If resultlist.Count > 0 Then
            Return New MethodResult(resultlist)
        ElseIf HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        'pre save actions here
        Try
            Using myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A zero count means the UPDATE matched no row. ReOpenRequired asks the caller to
            ' reload before trying again, and no ID, timestamp, audit or broadcast is applied.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then   'Get returned Id from INSERT operation
                ' Only inserts take the key from ReturnId. On update the key is already in the row
                ' and does not change.
                mDataRow(FieldNames.CustomerToSubCustomerId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            'get the Concurrency TimeStamp (RowVersion) from the returned parameters of the SQL command
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            ' The audit runs before AcceptChanges, while the DataRow still holds its pre-save
            ' original values alongside the current ones.
            SaveRecordAudit(zalbeRexAction)


            'Accept changes to this modified row
            mDataRow.AcceptChanges()

            ' The broadcast fires before OldId and mbIsNew are updated. Anything that reads this
            ' object during the event still sees it as new after an insert.
            If broadCastEvents Then
                Broadcast(zalbeRexAction, ID)
            End If

            ' OldId now matches the saved key, so the next UPDATE and IsTimeStampCurrent look at
            ' this row.
            OldId = ID
            mbIsNew = False

            'post save actions here

            result.Result = IMethodResult.MethodResultStatus.Successful
            End Using
        Catch ex As Exception
            ' The database write may already have happened when a later step throws. In that case
            ' mbIsNew, OldId and the row's change state keep their pre-save values.
            result = New MethodResult("Error Saving Customer To Sub Customer", ex)
        End Try

        Return result

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Desktop clients hand the checked-list save to DalvaVanProvider, which reports failure as
        ' ServiceError.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            Dim result = New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                result.Result = IMethodResult.MethodResultStatus.Successful
            Else
                result.Result = IMethodResult.MethodResultStatus.ServiceError
            End If
            Return result
        End If
        Dim targetParentId As Integer = CInt(parentId)
        Dim filterArgs As CustomerToSubCustomer.FilterArguments = New CustomerToSubCustomer.FilterArguments
        With filterArgs
            For idx As Integer = 0 To checkedValues.Length - 1
                Dim chkId As Integer = CInt(checkedValues(idx))
                .ClearFilterParameters()
                .Id("=") = chkId
                If RecordExists(filterArgs) = False Then   'need to add a new record
                    AddNew()
                    Dim resultA As IMethodResult = SaveRecord(False)
                    If resultA.Result <> IMethodResult.MethodResultStatus.Successful Then Return resultA
                End If
            Next
            For idx As Integer = 0 To unCheckedValues.Length - 1
                Dim chkId As Integer = CInt(unCheckedValues(idx))
                .ClearFilterParameters()
                .Id("=") = chkId
                If RecordExists(filterArgs) = True Then    'need to delete existing record
                    EnforceDelete = True
                    Dim resultB As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If resultB.Result <> IMethodResult.MethodResultStatus.Successful Then Return resultB
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
#Region "Save Method Private Methods"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    '''  Create the appropriate database command object based on the current New status.   
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns>An instance of DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The command type follows mbIsNew, but the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, and any other caller must keep the two equal or the
        ' timestamp parameter direction will not suit the SQL.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    '''  Create a Insert command for the specific database. 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns>An instance of DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim myDBCommand As DbCommand
        Dim strSQL As StringBuilder = New System.Text.StringBuilder

        'The return Id parameter is an output parameter back to this object (note: InputOutput direction has to be set later).
        'Code compares whether the insert was successful. For failure, 0 records are affected and the Id parameter value is unchanged.

        strSQL.Append("INSERT INTO [dbo].[CustomerToSubCustomer](")
        strSQL.Append(FieldNames.SubCustomerCode)
        strSQL.Append(", " & FieldNames.SubCustomerDescription)
        strSQL.Append(", " & FieldNames.CustomerId)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.SubCustomerCode)
        strSQL.Append(", @" & FieldNames.SubCustomerDescription)
        strSQL.Append(", @" & FieldNames.CustomerId)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity made by this INSERT in this scope, so an identity
        ' created by a trigger on another table is not picked up. The same SELECT returns the new
        ' row's ConcurTimeStamp so the object can be updated again without reopening it.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerToSubCustomer] WHERE CustomerToSubCustomerId= SCOPE_IDENTITY()")
        myDBCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        Return myDBCommand
    End Function

    ''' <summary>
    '''  Create a 'Update' database command for the specific database. 
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns>An instance of DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim myDBCommand As DbCommand
        Dim strSQL As StringBuilder = New System.Text.StringBuilder

        strSQL.Append("UPDATE [dbo].[CustomerToSubCustomer] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' The timestamp test in the WHERE clause makes the UPDATE match no row when another user
        ' has saved since this row was loaded. SaveRecord reads that zero row count as a
        ' concurrency error.
        strSQL.Append(" WHERE " & FieldNames.CustomerToSubCustomerId & " = @WhereId " & _
                            "AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' After the UPDATE this batch reads back the row's new ConcurTimeStamp and echoes WhereId
        ' into ReturnId. Both output parameters are then filled on the update path as well as the
        ' insert path.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerToSubCustomer] WHERE " & "CustomerToSubCustomerId=@WhereId")
        myDBCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId takes OldId rather than ID, so the UPDATE always targets the row that was loaded
        ' or last saved. OldId is set only by AddNew, Clone, the RecordData setter and a
        ' successful SaveRecord, and each of these must keep it in step with the row.
        myDb.AddInParameter(myDBCommand, "WhereId", DbType.Int32, OldId)
        Return myDBCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                                   myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.SubCustomerCode, DbType.String, SubCustomerCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SubCustomerDescription, DbType.String, SubCustomerDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim p As SqlParameter
        ' The cast requires the command to be a SqlCommand, so a Database for another provider
        ' fails here with InvalidCastException. On insert the parameter only carries the new
        ' timestamp back. On update it also carries the loaded timestamp in for the WHERE
        ' comparison, and the trailing SELECT overwrites it.
        p = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate Method"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        ' Required and StringLength are attributes for UI and model validation. This method checks
        ' emptiness only; lengths of 20 and 50 are not enforced here.
        If String.IsNullOrEmpty(SubCustomerCode) Then Results.Add(New ValidateRecordResult(FieldNames.SubCustomerCode, "Sub Customer Code must be specified."))
        If String.IsNullOrEmpty(SubCustomerDescription) Then Results.Add(New ValidateRecordResult(FieldNames.SubCustomerDescription, "Sub Customer Description must be specified."))
        ' Both 0 and the -1 column default are treated as missing here.
        If CustomerId = 0 OrElse CustomerId = -1 Then Results.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))

        Return Results
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            ' ClearFilterParameters removes the default DeletedDate filter that the
            ' FilterArguments constructor adds, so soft-deleted rows with the same code also
            ' count. That is why the message points to reactivation. The filter has no CustomerId,
            ' so a code must be unique across all customers, not just within one.
            .ClearFilterParameters()
            .SubCustomerCode("=") = SubCustomerCode
            ' The record's own row is excluded. A new record has ID 0, so every existing row with
            ' the same code counts against it.
            .Id("<>") = CInt(ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SubCustomerCode, "A record with this Sub Customer Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The timestamp is checked here so a stale edit is reported as a field error before any
        ' SQL runs. The UPDATE's WHERE clause still covers a change made between this check and
        ' the write.
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True 'not using timestamping
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' This compares against OldId, the key the record was loaded under, so it does not
            ' follow a changed ID.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs) 'ask the database
        End With
    End Function

#End Region

#Region "Delete Method"

    ''' <summary>
    '''  Delete the record given it's unique identifier.
    ''' </summary>
    ''' <param name="value">This value identifies the record in the database that is to be deleted.</param>
    ''' <param name="broadCastEvents">A boolean, true if SaveEvents of the cache manger are to be fired.</param>
    ''' <param name="ignoreWarnings">A boolean, true if any warnings are to be ignored.</param>
    ''' <returns>An instance of MethodResult containing status information. Also note that EnforceDelete property
    ''' is checked in this method and if true will call ReActivateRecord() if appropriate and exit</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Equals compares type as well as value, so only a boxed Integer zero is refused here.
        If value.Equals(0) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where CustomerToSubCustomerId has not been specified.")
            Return result
        End If
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            result = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                End If
                result.Result = IMethodResult.MethodResultStatus.Successful
            Else
                result.Result = IMethodResult.MethodResultStatus.ServiceError
            End If
            Return result
        End If

        'pre delete actions here
        Try
            result = OpenRecord(value)
            'If record has been previously deleted, just exit the call.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            ' This marks the instance deleted without reloading it, so its DeletedDate still holds
            ' the value OpenRecord read.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                ' value and ID are equal here because OpenRecord(value) loaded this row.
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            'post delete actions here

            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception

            If TypeOf ex Is SqlException Then
                ' Only this SqlException error number is reported as a foreign-key conflict. Any
                ' other exception gets the generic message with its text appended.
                If (CType(ex, SqlException)).Number = 547 Then
                    result = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Return result
                End If
            End If

            result = New MethodResult("Error Deleting 'Customer To Sub Customer' Record: " & ex.Message, ex)
        End Try
        Return result
    End Function

    ''' <summary>
    '''  Before allowing a record to be deleted, validate your business rules.
    ''' </summary>
    ''' <param name="value">This value identifies the record in the database that is to be deleted.</param>
    ''' <param name="ignoreWarnings">A boolean, true if any warnings should be ignored.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks>No Data relationships test done on Customer To Sub Customer.</remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' Desktop clients ask DalvaVanProvider, which fills ErrorMessage and WarningMessage. The
        ' local path below adds no rule of its own.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                result.Result = IMethodResult.MethodResultStatus.Successful
            Else
                result.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return result
        End If
        'perform no data relationship checks here - Customer To Sub Customer is the parent for some objects.
        Dim sClassName As String = ClassNameAsWords

        ' The order matters. An error message always blocks. ignoreWarnings then returns success
        ' before any warning is looked at, and a warning blocks only when ignoreWarnings is False.
        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        If Len(result.WarningMessage) > 0 Then Return result
        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Function

    ''' <summary>
    ''' Delete Records given an array of identifiers.
    ''' </summary>
    ''' <param name="ids">An array of record Id's to delete</param>
    ''' <param name="broadCastEvents">A boolean, true if SaveEvents of the cache manger are to be fired.</param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete">True if EnforceDelete will be honoured</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built with mSysArgs alone.
        Return DeleteRecordsByIds(New CustomerToSubCustomer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    '''  Delete all records in the current recordset
    ''' </summary>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks>DeleteAllRecords - In order for this method to work, all child objects must be "hard" deletes. Note: if one child object
    ''' is "soft", than this could cause problems.
    '''<![CDATA[    
    '''Dim result As MethodResult
    '''result = mCustomerToSubCustomer.DeleteAllRecords
    ''']]>
    ''' </remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The fresh FilterArguments keeps its default DeletedDate parameter, so only rows admitted
        ' by that default are deleted. Events are not broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    '''  Delete child records associated with the parent specified.
    ''' </summary>
    ''' <param name="value">This value identifies the parent record in the database that is to be deleted.</param>
    ''' <param name="broadCastEvents">A boolean, true if SaveEvents of the cache manger are to be fired.</param>
    ''' <param name="ignoreWarnings">A boolean, true if any warnings should be ignored.</param>
    ''' <returns></returns>
    ''' <remarks>Customer To Sub Customer is the parent for some objects but has no parents which are "hard" deletes.</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        'Customer To Sub Customer is the parent for some objects but has no parents which are "hard" deletes.
        'Add code here for Data relationships to delete child classes.
        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Customer To Sub Customer", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    '''  Create the filter arguments used when deleting records, cleared of defaults if EnforceDelete is set.
    ''' </summary>
    ''' <returns>An instance of FilterArguments.</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments
        ' Without EnforceDelete the default DeletedDate parameter stays in place, so rows already
        ' soft-deleted are left out of the delete.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Delete Records given an array of identifiers.
    ''' </summary>
    ''' <param name="value">A value for the customer ID used to select the records by FilterArguments</param>
    ''' <param name="bBroadCastEvents">A boolean, true if SaveEvents of the cache manger are to be fired.</param>
    ''' <param name="bIgnoreWarnings">A boolean, true if any warnings should be ignored when deleting the records.</param>
    ''' <returns>An instance of MethodResult containing status information.</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    '''  Reactivate a previously deleted the record given it's value ID field.
    ''' </summary>
    ''' <param name="value">This value identifies the record in the database that is to be reactivated.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Return 'cannot re Activate this object 

        ' A separate instance is used so this object's row, OldId and flags stay untouched. Its
        ' SaveRecord runs the full validation, so reactivation throws if any other row, active or
        ' deleted, has the same SubCustomerCode.
        Dim myDataClass As CustomerToSubCustomer = New CustomerToSubCustomer(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myDataClass.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        'Re Activate this record by setting the Deleted Date to an earlier value to the default Deleted Date
        Dim deletedDate As Date = myDataClass.DeletedDate.AddMinutes(-1) 'always subtract off one minute in case current date and time values would cause the record just re-deleted to be filtered out
        ' Going through the DeletedDate setter also clears RecordIsDeleted on the helper instance.
        myDataClass.DeletedDate = Constants.EmptyDateValue
        ' SaveRecord() is called without arguments, so whether events are broadcast is left to the
        ' base overload.
        result = myDataClass.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        'Call for the child tables to also be re Activated
        ReActivateChildRecords(value, deletedDate)
    End Sub

    ''' <summary>
    '''  Reactivate a previously deleted the record given it's value ID field.
    ''' </summary>
    ''' <param name="value">The record (customer to sub customer) Id to use to identify the parent record and its children.</param>
    ''' <param name="originalDeletedDate">The original deleted date for this record and its children.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'Add code here to reactivate any child tables that have been orginally deleted.

    End Sub
#End Region

#Region "List Methods"

    ''' <summary>
    ''' Fetch all Customer To Sub Customer record data from the database and return as a Linq DataSet.
    ''' </summary>
    ''' <returns>Returns an enumerable collection of Customer To Sub Customer.</returns>
    ''' <remarks></remarks>
    Public Function CustomerToSubCustomers() As IQueryable(Of CustomerToSubCustomer)
        Return CustomerToSubCustomers(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetch all data from the database and return as a DataSet.
    ''' </summary>
    ''' <param name="filterArgs">A FilterArguments object.</param>
    ''' <returns>Returns an enumerable collection of Customer To Sub Customer.</returns>
    ''' <remarks></remarks>
    Private Function CustomerToSubCustomers(filterArgs As IFilterArguments) As IQueryable(Of CustomerToSubCustomer)

        Dim products As List(Of CustomerToSubCustomer) = New List(Of CustomerToSubCustomer)
        Dim mySubCustomerToCommodities As CustomerToSubCustomer
        ' FieldNames.OpenRecordSelect and GetOpenRecordSelect hold the same column list and must
        ' be kept in step.
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, orderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In datTable.Rows
            ' Each row gets its own instance sharing the current transaction, so returned objects
            ' can be saved inside it.
            mySubCustomerToCommodities = New CustomerToSubCustomer(mSysArgs, mDbTransaction)
            mySubCustomerToCommodities.OpenRecordByDataRow(dr)
            products.Add(mySubCustomerToCommodities)
        Next

        ' Every matching row has already been loaded and turned into an object. Further LINQ on
        ' the result runs in memory, not in SQL.
        Return products.ToArray.AsQueryable
    End Function


    ''' <summary>
    '''  Fetch all data from the database and return as a DataTable.
    ''' </summary>
    ''' <returns>Returns a DataTable.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetch sorted data through the FilterArguments object and return results as a DataTable. 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>Returns a DataTable.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim orderBy As String
        Dim displayBuilder As String

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        ' Only an empty OptionalStringArgument is supported on the server path. Desktop clients
        ' return above, so the provider handles every value for them.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                displayBuilder = String.Empty
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using myDbcommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, whereSql, orderBy, displayBuilder)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbcommand)
        End Using

        Return datTable
    End Function

    ''' <summary>
    '''  fetches a List that is suitable to provide the values of a dropdownlist combobox control.
    ''' </summary>
    ''' <returns>Returns a datatable containing a list to populate a description and Id field for the combobox control.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    '''  fetches a List that is suitable to provide the values of a dropdownlist combobox control.
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments used to select the records.</param>
    ''' <returns>Returns a datatable containing a list to populate a description and Id field for the combobox control based on filterargs conditions..</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQLFrom As String
        Dim OrderBy As String
        Dim selectBuilder As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectBuilder = ""
                OrderBy = ""
                ' The combo list returns only the key and the code, sorted by code.
                ' FetchListTestUnique checks uniqueness on the code as well.
                sSQLFrom = "SELECT  [dbo].[CustomerToSubCustomer].CustomerToSubCustomerId As [ID], [dbo].[CustomerToSubCustomer].SubCustomerCode AS [Sub Customer Code] " & _
                                                        "FROM [dbo].[CustomerToSubCustomer]"

                OrderBy = " ORDER BY [dbo].[CustomerToSubCustomer].SubCustomerCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sSQLWhere As String = CreateWhereFromArrayList(filterArgs)
        'Also include the items that are in the sSQLWhere clause
        sSQLWhere = sSQLWhere & "OR CustomerToSubCustomerId = -1"
        Return FetchListForComboControl(filterArgs, sSQLFrom, sSQLWhere, OrderBy, selectBuilder)
    End Function

    ''' <summary>
    '''  Test to see if this a unique insert into display list.
    ''' </summary>
    ''' <param name="datTable">The datatable to check.</param>
    ''' <param name="row">The row to check in the datatable.</param>
    ''' <returns>true for a unique value, otherwise false.</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, row As DataRow) As Boolean

        ' The column name goes through GetMappedFieldNames before the uniqueness test, so the name
        ' used must match the DataTable's mapped column.
        Dim columnName() As String = {"SubCustomerCode"}
        columnName = GetMappedFieldNames(columnName)
        Return IsRecordUniqueInDataTable(datTable, row, columnName)
    End Function

#End Region

#Region "Fetch Methods"

    ''' <summary>
    '''  fetches a List that is suitable to be displayed by a datagrid control.
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments containing field data used to filter the result set.</param>
    ''' <returns>Returns a DataSet containing the list fields, see function FetchList for the field data to be returned.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    '''  fetches a List that is suitable to be displayed by a datagrid control.
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments containing field data used to filter the result set.</param>
    ''' <param name="orderBySql">The order by statement to insert into the sql created to dynamically sort the result.</param>
    ''' <returns>Returns a DataSet containing the list fields, see function FetchList for the field data to be returned.</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A missing filter is replaced by one carrying the default DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSQLFrom As String
        Dim sSQLWhere As String
        Dim OrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN leaves out any row whose CustomerId has no matching Customer row.
                sSQLFrom = "SELECT [dbo].[CustomerToSubCustomer].CustomerToSubCustomerId AS [ID], " &
                           "[dbo].[CustomerToSubCustomer].SubCustomerCode AS [Sub Customer Code], " &
                           "[dbo].[CustomerToSubCustomer].SubCustomerDescription AS [Sub Customer Description], " &
                           "[dbo].[Customer].CustomerID, " &
                           "[dbo].[Customer].CustomerDescription AS [Customer], " &
                           "[dbo].[CustomerToSubCustomer].DeletedDate AS [Deleted Date], " &
                           "[dbo].[CustomerToSubCustomer].ConcurTimeStamp AS [Concur Time Stamp] " &
                           "FROM [dbo].[CustomerToSubCustomer]  INNER JOIN dbo.[Customer] " &
                           "ON [dbo].[CustomerToSubCustomer].[CustomerId] = dbo.[Customer].[CustomerID]"
                OrderBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sSQLWhere = CreateWhereFromArrayList(filterArgs)
        ' Both the caller's orderBySql and the local OrderBy, always empty here, are passed on.
        ' The base method decides which one is used.
        Return FetchList(filterArgs, sSQLFrom, sSQLWhere, orderBySql, OrderBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If
        ' The server path has no named fetches, so every call outside a desktop client throws.
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            'Get this function in the winform client to get all the cached DatagridView_CellValueChange events processed
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If
        ' This reports failure through errmsg and False instead of throwing, unlike FetchDataSet.
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' PerformGenericOperation using Datasets - Data in passed dataset(s) should be Intelligently processed, and returned via the same dataset when finished
    ''' Otherwise, data layer will transfer the returned dataset into business logic, and return all results.
    ''' </summary>
    ''' <param name="fetchName">The record to Fetch the dataset from the caller (Not always needed)</param>
    ''' <param name="dsData">The dataset data value with changes requiring Intelligent processing</param>
    ''' <param name="errMsg">Returned method error message</param>
    ''' <returns>True for success, else false</returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WpfClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    Public Function ListAsCustomerToSubCustomers() As List(Of CustomerToSubCustomer)
        ' This passes Nothing rather than a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not supplied on this path.
        Return ListAsCustomerToSubCustomers(Nothing)
    End Function

    ''' <summary>
    ''' Fetch all data from the database and return as a DataSet.
    ''' </summary>
    ''' <param name="filterArgs">A FilterArguments object.</param>
    ''' <returns>Returns an enumerable collection of Customer To Sub Customer.</returns>
    ''' <remarks></remarks>
    Private Function ListAsCustomerToSubCustomers(filterArgs As IFilterArguments) As List(Of CustomerToSubCustomer)

        Dim products As List(Of CustomerToSubCustomer) = New List(Of CustomerToSubCustomer)
        Dim mySubCustomerToCommodities As CustomerToSubCustomer
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, orderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In datTable.Rows
            mySubCustomerToCommodities = New CustomerToSubCustomer(mSysArgs, mDbTransaction)
            mySubCustomerToCommodities.OpenRecordByDataRow(dr)
            products.Add(mySubCustomerToCommodities)
        Next

        Return products
    End Function

#End Region

#Region "RecordSearch Methods"

    ''' <summary>
    ''' Fetch data depending on a value from the Customer ID and Deleted Date to the database and return as a Linq DataSet.
    ''' </summary>
    ''' <param name="value">Returns records based on a resultset filtered by Customer ID value.</param>
    ''' <param name="deletedDate">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns an enumerable collection of Customer To Sub Customer.</returns>
    Public Function CustomerToSubCustomersByCustomerId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of CustomerToSubCustomer)
        Dim filterArgs As New FilterArguments
        ' The filter keeps rows with DeletedDate on or after the given date. Given a date D, it
        ' returns rows deleted on or after D together with active rows whose
        ' Constants.EmptyDateValue falls on or after D.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return CustomerToSubCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Customer ID and Deleted Date to the database and return as a DataTable.
    ''' </summary>
    ''' <param name="value">Returns records based on a resultset filtered by Customer ID value.</param>
    ''' <param name="deletedDate">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a DataTable.</returns>
    Public Function ListAsDataTableByCustomerId(ByVal value As Integer,
                                                              deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Customer ID and Deleted Date to the database and return as a list.
    ''' </summary>
    ''' <param name="value">Returns records based on a resultset filtered by Customer ID value.</param>
    ''' <param name="deletedDate">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a List.</returns>
    Public Function ListAsCustomerToSubCustomersByCustomerId(ByVal value As Integer, deletedDate As Date) As List(Of CustomerToSubCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsCustomerToSubCustomers(filterArgs)
    End Function

    ''' <summary>
    '''  fetches a List that is suitable to provide the values of a dropdownlist combobox control.
    ''' </summary>
    ''' <param name="value">Returns records based on a resultset filtered by Customer ID value.</param>
    ''' <param name="deletedDate">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a datatable containing a list to populate a description and Id field for the combobox control based on supplied value.</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Deleted Date to the database and return as a Linq DataSet.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns an enumerable collection of Customer To Sub Customer.</returns>
    Public Function CustomerToSubCustomersByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerToSubCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerToSubCustomers(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Deleted Date to the database and return as a DataTable.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a DataTable.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Deleted Date to the database and return as a list.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a List.</returns>
    Public Function ListAsCustomerToSubCustomersByDeletedDate(ByVal value As Date) As List(Of CustomerToSubCustomer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerToSubCustomers(filterArgs)
    End Function

    ''' <summary>
    '''  fetches a List that is suitable to provide the values of a dropdownlist combobox control.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a datatable containing a list to populate a description and Id field for the combobox control based on supplied value.</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Fetch data depending on a value from the Deleted Date and Customer ID to the database and return as a Linq DataSet.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <param name="customerId">Returns records filtered by Customer ID value.</param>
    ''' <returns>Returns a datatable containing a list to populate a description and Id field for the combobox control based on supplied value.</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDateByCustomerId(ByVal value As Date,
                                                                      ByVal customerId As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        filterArgs.CustomerId("=") = customerId
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    '''  Returns a record count for a recordsearch based on a resultset filtered by Customer ID value from a deleted date search value.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset filtered by Customer ID value.</param>
    ''' <param name="deletedDate">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a record count value for a recordsearch based on a resultset filtered by Customer ID value from a deleted date search value.</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByCustomerId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    '''  Returns a record count for a recordsearch based on a deleted date search value.
    ''' </summary>
    ''' <param name="value">Returns records from a resultset starting from a deleted date search value.</param>
    ''' <returns>Returns a record count value for a recordsearch based on a deleted date search value.</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "New Methods"
    ''' <summary>
    ''' Creates a new instance of CustomerToSubCustomer.
    ''' </summary>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Creates a new instance of CustomerToSubCustomer using the Configure() method and a shared database object defined in the modSchema.vb class.
    ''' </summary>
    ''' <param name="sysArgs"> a Configure() object.
    ''' Call the Configure Method to dynamically set all the properties in one shot.</param>
    ''' <remarks>A Configure() object needs instantiating before calling this method.
    '''  </remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Creates a new instance of CustomerToSubCustomer with a database transaction object, using the default client type found in the application configure file.
    ''' </summary>
    ''' <param name="transaction">An open SQL database transaction that can be used. Leave as nothing if no active transaction.</param>
    ''' <remarks>Is a shared database object defined in the modSchema.vb class.</remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Creates a new instance of CustomerToSubCustomer with a database transaction object, using the default client type found in the application configure file.
    ''' </summary>
    ''' <param name="sysArgs">ISystemArguments object to use.</param>
    ''' <param name="transaction">An open SQL database transaction that can be used. Leave as nothing if no active transaction.</param>
    ''' <remarks>Is a shared database object defined in the modSchema.vb class.</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    '''  Common constructor logic for all object defined constructors. 
    ''' </summary>
    ''' <param name="sysArgs">ISystemArguments object to use.</param>
    ''' <param name="transaction">An open SQL database transaction that can be used. Leave as nothing if no active transaction.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' These are assigned after MyBase.NewCommon, so they take precedence over anything the
        ' base sets for the same members.
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Common opening table select Text, this is used by all select openRecord methods.
    ''' </summary>
    ''' <returns>Returns Text</returns>
    ''' <remarks>Select {0} variables (e.g. All table fields, TOP (1)) to be replaced in SQL text when this is implemented later.</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Dim strSelect As String = "SELECT  CustomerToSubCustomerId, SubCustomerCode, SubCustomerDescription, CustomerId, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
        "FROM " & TABLE_NAME
        Return strSelect
    End Function

    ''' <summary>
    ''' Get or set the entire record of data for this object, field names are stored within a dictionary.
    ''' </summary>
    ''' <returns>A dictionary object containing all the field names and their values.</returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the data just loaded, so a later UPDATE's WhereId and
            ' IsTimeStampCurrent point at this row.
            OldId = ID
            ' The new/existing state follows the key alone: 0 means an insert on the next save.
            mbIsNew = CBool(CInt(mDataRow(FieldNames.CustomerToSubCustomerId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    '''  Create an instance of the data table.
    ''' </summary>
    ''' <remarks>Define all data columns and their properties</remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            ' These defaults carry meaning elsewhere. Id 0 means unsaved, CustomerId -1 means no
            ' customer chosen, and Constants.EmptyDateValue means not deleted. CreatedDateTime has
            ' no default because AddNew sets it.
            .Add(New DataColumn(FieldNames.CustomerToSubCustomerId.ToString, GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn(FieldNames.SubCustomerCode.ToString, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.SubCustomerDescription.ToString, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.CustomerId.ToString, GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn(FieldNames.DeletedDate.ToString, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Add(New DataColumn(FieldNames.CreatedDateTime.ToString, GetType(DateTime)))
            .Add(New DataColumn(FieldNames.ConcurTimeStamp.ToString, GetType(Byte())) With {.DefaultValue = Nothing})

        End With
    End Sub

#Region "Declare Sub class for Field names and Filter Args"

    ''' <summary>
    '''  This class stores all the table filter argument definitions and methods to access these before going to the database.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        '''  Set one or more FilterArguments against the CustomerToSubCustomerId column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is Integer</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks></remarks>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerToSubCustomerId, 0)
            End Get
            Set(value As Integer)
                ' Id filters are sent as Int32 to match the integer key column built in
                ' mDataTableInit.
                SetFilter(TABLE_NAME, FieldNames.CustomerToSubCustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Set one or more FilterArguments against the SubCustomerCode column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is String</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks></remarks>
        Public Property SubCustomerCode(Optional arithOperator As String = "=") As String
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubCustomerCode, "")
            End Get
            Set(value As String)
                ' SubCustomerCode filters are sent as AnsiString.
                ' SaveRecordDbCommandCreateAddParameters sends the same field as String.
                SetFilter(TABLE_NAME, FieldNames.SubCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Set one or more FilterArguments against the SubCustomerDescription column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is String</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks></remarks>
        Public Property SubCustomerDescription(Optional arithOperator As String = "=") As String
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubCustomerDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SubCustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Set one or more FilterArguments against the CustomerId column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is Integer</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks></remarks>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Set one or more FilterArguments against the DeletedDate column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is Date, this value is set to today's date initially</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks>SQL will ignore the time part of the value during this search.</remarks>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Sets a dates range for the DeletedDate search.
        ''' </summary>
        ''' <param name="fromDate">The from Date for the DeletedDate filter.</param>
        ''' <param name="toDate">The to Date for the DeletedDate filter.</param>
        ''' <remarks>SQL will ignore the time part of the value during this search.</remarks>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        '''  Set one or more FilterArguments against the CreatedDateTime column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is Date, this value is set to today's date initially</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks>SQL will ignore the time part of the value during this search.</remarks>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Sets a dates range for the CreatedDateTime search.
        ''' </summary>
        ''' <param name="fromDate">The from Date for the CreatedDateTime filter.</param>
        ''' <param name="toDate">The to Date for the CreatedDateTime filter.</param>
        ''' <remarks>SQL will ignore the time part of the value during this search.</remarks>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Set one or more FilterArguments against the ConcurTimeStamp column/field of the CustomerToSubCustomer table.
        ''' </summary>
        ''' <param name="arithOperator">The defined arithmetic operator to use during the filter.</param>
        ''' <value>Data type is Byte</value>
        ''' <returns>Returns an arithmetic operator and a value next time the function is queried (returned).</returns>
        ''' <remarks>Deliberately done for the Concurrency Control member that holds a byte array which is the time stamp of when the record is retrieved, it is checked on any update.</remarks>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                'Use the function name to match the table field with the property
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Creates a new instance of FilterArguments.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Public Sub New()
            ' Every new FilterArguments starts with the base class's default DeletedDate
            ' parameter. Methods that call ClearFilterParameters drop it, and methods that don't
            ' keep it, so that one call decides whether soft-deleted rows are included.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    '''  This class stores the table field names as constants that can also be used in select sql text.
    ''' </summary>
    ''' <remarks>Note: API Link Enabled record, do not amend any ID or Table names in this class.</remarks>
    Public Class FieldNames
        ''' <summary>Reference to "CustomerToSubCustomerId" field.</summary>
        Public Const Id As String = "CustomerToSubCustomerId"
        ''' <summary>Reference to "CustomerToSubCustomerId" field.</summary>
        Public Const CustomerToSubCustomerId As String = "CustomerToSubCustomerId"
        ''' <summary>Reference to "SubCustomerCode" field.</summary>
        Public Const SubCustomerCode As String = "SubCustomerCode"
        ''' <summary>Reference to "SubCustomerDescription" field.</summary>
        Public Const SubCustomerDescription As String = "SubCustomerDescription"
        ''' <summary>Reference to "CustomerId" field.</summary>
        Public Const CustomerId As String = "CustomerId"
        ''' <summary>Reference to "DeletedDate" field.</summary>
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>Reference to "CreatedDateTime" field.</summary>
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>Reference to "ConcurTimeStamp" field.</summary>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>SQL Open Record Select Text.</summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerToSubCustomerId, SubCustomerCode, SubCustomerDescription, CustomerId, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                                            "FROM " & TABLE_NAME
        ''' <summary>Creates a new instance of FieldNames.</summary>
        Public Sub New()
        End Sub

        ''' <summary>
        '''  Create an array of Field Name strings.
        ''' </summary>
        ''' <returns>Returns a string array.</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' The order matches the columns in mDataTableInit. InitDataRow and GetFieldNames both
            ' use this array, so a new column must be added in both places.
            Return New String() {"CustomerToSubCustomerId", SubCustomerCode, "SubCustomerDescription", CustomerId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

#End Region

End Class
'End of CustomerToSubCustomer Class
