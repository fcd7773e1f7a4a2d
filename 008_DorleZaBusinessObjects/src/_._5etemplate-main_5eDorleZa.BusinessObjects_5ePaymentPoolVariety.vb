Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization


'''<summary>
''' _Description of PaymentPoolVariety object.
'''</summary>
'''<remarks>
'''</remarks>
<DataContract()> _
Public Class PaymentPoolVariety
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IPaymentPoolAttribute

    ''' <summary>
    ''' This class links one payment pool to one variety. Through IPaymentPoolAttribute, the variety
    ''' acts as the pool's attribute.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    Public Const ClassNameToText As String = "Payment Pool Variety"
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolVariety]"

    ' Holds the PaymentPool object linked by the PaymentPoolId property
    Private _paymentPool As PaymentPool

    ' Holds the Variety object linked by the VarietyId property
    Private _variety As Variety
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this against ConcurTimeStamp when the stored stamp
    ''' differs from the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' Notes:
    ' 1. Text searches (LIKE) are case insensitive.
    ' 2. The ID field and the DisplayMember field (if there is one) must always be returned.
    ' 3. If more than one table is used in the query they must either be INNER JOINED or LEFT OUTER JOINED.
    '    Note that if a table is LEFT OUTER JOINED then the fields returned from this table will be set
    '    to nothing if there is no matching row. Therefore calculations based on these fields will fail.
    ' e.g. SELECT MyId AS [ID], MyText As [Description] FROM MyTable 
    '       INNER JOIN PaymentPoolVarietyTable ON MyTable.MyId = PaymentPoolVarietyTable.MyId
    '       LEFT OUTER JOIN MyCodesTable ON MyTable.MyCodeId = MyCodesTable.MyCodeId"
    Private Const LIST_SQL As String = "SELECT PaymentPoolVarietyId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolVariety]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentPoolVariety.FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. PaymentPool, Variety and any
    ''' other member not listed here throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "PaymentPoolVarietyId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "VarietyId"
                Return "VarietyId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Note that the ID or key field is usually sufficient here.
            ' If there is no single ID field then alternative code is required here.

            ' To improve performance this function should return a property of this object
            ' that uniquely identifies it.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PaymentPoolId.ToString)
            Return sb.ToString
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' The FindMember property would normally be set to the name of the field that usually describes this object.
            ' This name is suitable for finding this object.
            ' e.g. Find a Customer, Product etc.
            ' Set FindMember = "Description"
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentPoolVarietyId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' This is the value here as the same as the value for PrimaryKeyFieldName.
            ' However it is possible to set an alternative ValueMember if required.
            ' e.g. PK is ProductId and ValueMember is ProductGenericId
            Return "PaymentPoolVarietyId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' By default the DisplayMember field is normally the same as the field used for finding this object.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' The ID property can return an integer, Guid or string. 
            If IsDBNull(mDataRow("PaymentPoolVarietyId")) Then Return 0
            Return mDataRow("PaymentPoolVarietyId")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both clear the key to DBNull. The getter then reports 0, which
            ' OpenRecord, DeleteRecord and RecordData treat as "not saved".
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentPoolVarietyId") = DBNull.Value
            Else
                mDataRow("PaymentPoolVarietyId") = value
            End If
        End Set
    End Property


    Public Property PaymentPoolId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property PaymentPool() As PaymentPool
        Get
            ' Get the PaymentPool object linked to this objects ID property
            If _paymentPool Is Nothing Then
                ' Created once per instance and kept, so repeated reads do not rebuild it. It uses
                ' this object's system arguments and transaction.
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If

            ' Read into a local variable to get increased performance.
            With _paymentPool
                ' The cached pool is reused while its ID equals PaymentPoolId. A changed
                ' PaymentPoolId makes it load again, and -1 gives a blank new pool without a
                ' database read.
                If CInt(.ID) <> PaymentPoolId Then
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(PaymentPoolId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clear object so the same error message is returned all time
                            _paymentPool = Nothing
                            ' The cache is cleared before throwing, so the next read tries the
                            ' load again instead of returning a pool whose ID does not match.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _paymentPool
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the VarietyId property which links this object to the Variety object
    ''' </summary>
    <DisplayName("Variety")> _
     <RadPropertyKey(TABLE_NAME, "VarietyId")> _
     <Required(ErrorMessage:="Variety is required")> _
     <UIHint("DDLVarietys")> _
     <RadListFilterAttribute(True)> _
     Public Property VarietyId() As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Instantiate the Variety object linked by the VarietyId property.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns an instance of a Variety object.</returns>
    ''' <remarks>
    ''' _Description_
    ''' </remarks>
    Public ReadOnly Property Variety() As Variety
        Get
            ' Get the Variety object linked to this objects ID property
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If

            ' Read into a local variable to get increased performance.
            With _variety
                ' VarietyId defaults to -1 in mDataTableInit, so on a fresh row this path calls
                ' AddNew and returns an empty Variety without a database read.
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                          .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(VarietyId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clear object so the same error message is returned all time
                            _variety = Nothing
                            ' As with PaymentPool, the cache is cleared so the next read retries
                            ' the load and fails with the same message.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _variety
        End Get
    End Property

#Region "Standard Date Fields"

    '--------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the DeletedDate property using Today's date.
    ''' </summary>
    ''' <remarks>
    ''' _Description_
    ''' </remarks>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' Set empty date accordingly
            If value = DateTime.MinValue Then
                ' DateTime.MinValue, the value of an unset DateTime, is stored as the system's
                ' empty date, so both mean "not deleted".
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Ensure that the RecordIsDeleted property is set.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow("DeletedDate") = value

        End Set
    End Property

    ' --------------------------------------------------------------------------
    ''' <summary>
    ''' Gets or sets the CreatedDateTime property.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A row that has not been saved or loaded can hold DBNull here. Nothing then reaches
            ' the caller as DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

#End Region

#Region "Standard Concur Field"

    ' --------------------------------------------------------------------------
    ''' <summary>
    ''' Gets theConcurTimeStamp property.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing until the row has been saved or loaded with a stamp from the server.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Instantiate a new empty PaymentPoolVariety object assigned with a new ID.
    ''' </summary>
    ''' <remarks>
    ''' Any attempt to save this object before creating a new record will raise an exception.
    ''' </remarks>
    Public Overrides Sub AddNew()
        ' The whole row is replaced below, so nothing from a previously open record carries over.
        ' An OldId of 0 makes the next save an insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' Create a default row
        mDataRow = CreateDataRow()
        ' This value is held in the row only. CreateInsertDbCommand does not write
        ' CreatedDateTime.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Clones the existing PaymentPoolVariety object. i.e. Instantiate a new empty 
    ''' PaymentPoolVariety object assigned with a new ID.
    ''' </summary>
    ''' <remarks>
    ''' Any attempt to save this object before creating a new record will raise an exception.
    ''' </remarks>
    Public Overrides Sub Clone()
        ' Every other column is kept, including VarietyId, DeletedDate and ConcurTimeStamp. Only
        ' the key and OldId are reset, so the next save inserts a copy.
        mbIsNew = True

        ' If we reset the Id to 0 it is treated as an empty/new record
        ' SaveRecord will then issue create a new Id.
        OldId = 0
        mDataRow("PaymentPoolVarietyId") = 0
    End Sub

    ''' <summary>
    ''' Test whether a PaymentPoolVariety record exists which matches the values for
    ''' the filterArgs
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Test whether a PaymentPoolVariety record exists which has its ID field set to value
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means there is no key to look up. CInt below turns Nothing into 0 and throws on
        ' non-numeric text.
        If IsDBNull(value) Then Return False
        Dim filter As New PaymentPoolVariety.FilterArguments
        With filter
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filter)
    End Function

    ''' <summary>
    ''' Initialise a datarow to contain all database fields ready for records to be added.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' The template row comes from a fresh instance's table, so it has exactly the columns and
        ' defaults set in mDataTableInit.
        Dim templateRow = New PaymentPoolVariety(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, templateRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return the field name where its name is known only at run time.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Opens the record where the ID is equal to the passed value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filter As PaymentPoolVariety.FilterArguments
        ' CInt turns Nothing into 0, so a missing value and an explicit 0 both fail here without a
        ' database call. Non-numeric text throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        filter = New PaymentPoolVariety.FilterArguments
        filter.ClearFilterParameters()
        filter.Id("=") = CInt(value)
        Return OpenRecordByFilterArguments(filter)
    End Function

    ''' <summary>
    ''' Opens a record matched by the filterArgs
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Saves a PaymentPoolVariety database record.
    ''' </summary>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord

    End Function

    ''' <summary>
    ''' Save the current record
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim lngResult As IMethodResult
        Dim broadCastAction As IObjectEvents.zalbeRexAction
        Dim res As IMethodResult = New MethodResult
        Dim errors As List(Of IValidateRecordResult)
        Dim cmdDb As System.Data.Common.DbCommand

        ' The action is fixed before saving because mbIsNew is cleared once an insert succeeds.
        If mbIsNew Then
            broadCastAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            broadCastAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' iGo or Next stuff
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy

                Dim websaveresult As New MethodResult

                ' Remote clients hand the whole object to the data provider. No local validation
                ' or concurrency check runs on this path, and the event is broadcast only when the
                ' provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, websaveresult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(broadCastAction, ID)
                    websaveresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    websaveresult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                lngResult = websaveresult

            Case Else
                ' Cleared on every local save attempt; it is set again only when the database
                ' write matches no row.
                ReOpenRequired = False
                ' At this point you can save your User created table values
                ' You'll need to do some validation in here and handle some saving if you have child tables 
                ' The general idea is that a public sub SaveRecord will check you record and then call this one...

                ' 1. VALIDATE Data
                ' Check your record with business rules/common sense
                ' Validate any linked tables
                errors = ValidateRecord()

                ' 2. On Write, check for concurrency
                ' Do some Concurrency and Existance validation
                ValidateRecordUsingDatabase(errors)


                ' If there are errors then exit here.
                If errors.Count > 0 Then
                    ' Field checks and the concurrency check both add to the same list before this
                    ' return, so the caller sees every problem at once.
                    Return New MethodResult(errors)
                End If

                ' You need to check if your table is flagged as having changes to save.
                If HasChanges = False Then
                    ' For childless items like LookupCodes return success as its the attempt to save thats succeeded 
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                ' Now we save the record

                Try
                    cmdDb = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Finally we save the record and check it returns a row final
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDb) = 0 Then
                        ' Zero affected rows means the WHERE clause matched nothing: the row is
                        ' gone or its ConcurTimeStamp has moved on. The caller should reload
                        ' before trying again.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.SaveFailed)
                    End If

                    ' if the save hasn't failed then record has been saved 
                    ' So check for and add any last parameters 
                    If mbIsNew Then
                        ' Only an insert produces a new key. On update the ID already in the row
                        ' stays.
                        mDataRow("PaymentPoolVarietyId") = CInt(mDb.GetParameterValue(cmdDb, "ReturnId"))
                    End If

                    ' The literal is never empty, so the stamp returned by the server is always
                    ' copied back. The next update sends this value, and an old stamp would match
                    ' no row.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdDb, "ConcurTimeStamp")
                    End If

                    ' Allow for any Saveable audit record
                    SaveRecordAudit(broadCastAction)

                    '			repaired the datarows to accont for the changes
                    mDataRow.AcceptChanges()

                    ' SaveRecordAudit runs before AcceptChanges, while the row still keeps its
                    ' original values. Events go out only after the row is committed in memory.
                    If broadCastEvents Then Broadcast(broadCastAction, ID)
                    ' OldId takes the saved ID so the next save is an UPDATE keyed on it. mbIsNew
                    ' must also be cleared, or the next save would insert a second row.
                    OldId = ID
                    mbIsNew = False
                    ' Return success
                    res.Result = IMethodResult.MethodResultStatus.Success
                Catch e As Exception
                    ' Any exception during the write becomes an error result instead of
                    ' propagating. mbIsNew and OldId keep their values, so the same object can be
                    ' saved again.
                    res = New MethodResult("Error Saving Payment Pool Variety", e)
                End Try

                Return res

        End Select

        Return lngResult

    End Function


    ''' <summary>
    ''' Will create any records that are checked and delete any records unckecked accordingly
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument">The baptised string holding the entry text for the new created child entry (and we hope to hold the parent ID)</param>
    ''' <returns></returns>
    ''' <remarks>We override this because the parameters don't match the norm</remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Method will go through all the items in the passed arrays for both checked and 
        ' unchecked objects
        ' if any values have been checked then it will save that record for a new record for that
        ' Then delete that record that are no longer selected
        ' then return a succss mythod result

        Dim lngItemKey As Integer
        Dim filter As PaymentPoolVariety.FilterArguments
        Dim res As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy

                Dim websaveresult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, websaveresult.ErrorMessage) Then
                    websaveresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    websaveresult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return websaveresult

            Case Else

                ' Do the inserts
                lngItemKey = parentId
                filter = New PaymentPoolVariety.FilterArguments
                With filter
                    For i As Integer = 0 To (checkedValues.Length - 1)
                        lngItemKey = checkedValues(i)
                        .ClearFilterParameters()
                        .PaymentPoolId("=") = CInt(parentId)
                        .VarietyId("=") = lngItemKey

                        If Not RecordExists(filter) Then
                            AddNew()
                            PaymentPoolId = CInt(parentId)
                            VarietyId = lngItemKey
                            res = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If

                        End If

                    Next

                    ' Do the deletions
                    For i As Integer = 0 To (unCheckedValues.Length - 1)
                        lngItemKey = unCheckedValues(i)
                        .ClearFilterParameters()
                        .PaymentPoolId("=") = CInt(parentId)
                        .VarietyId("=") = lngItemKey
                        If RecordExists(filter) Then
                            ' Enforce the delete to bypass any built in deleting rules
                            EnforceDelete = True
                            res = DeleteRecordsByFilterArguments(filter, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return res
                            End If
                        End If

                    Next
                End With

                ' We have completed the loop, so res should be ok
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select


    End Function


    ''' <summary>
    ''' Override this property to link this object to another object through business rules.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmdDb As DbCommand

        If mbIsNew Then
            cmdDb = CreateInsertDbCommand(myDb)
        Else
            cmdDb = CreateUpdateDbCommand(myDb)
        End If

        ' Create the parameters for the command
        SaveRecordDbCommandCreateAddParameters(myDb, cmdDb, bIsInsert)

        Return cmdDb

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim cmdDb As DbCommand
        Dim sSql As StringBuilder

        sSql = New StringBuilder
        sSql.Append("INSERT INTO [dbo].[PaymentPoolVariety](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", VarietyId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @" & DISPLAY_FIELDNAME)
        sSql.Append(", @VarietyId")
        sSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so an identity
        ' produced by a trigger on another table does not end up in @ReturnId. The same statement
        ' reads back the new row's ConcurTimeStamp so that the first update can match it.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolVariety] WHERE PaymentPoolVarietyId= SCOPE_IDENTITY()")

        cmdDb = myDb.GetSqlStringCommand(sSql.ToString)
        Return cmdDb

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim cmdDb As DbCommand
        Dim sSql As StringBuilder

        sSql = New StringBuilder
        sSql.Append("UPDATE [dbo].[PaymentPoolVariety] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' The ConcurTimeStamp condition makes the UPDATE touch no row if another save has changed
        ' the record since it was loaded. SaveRecord then sees zero affected rows and returns
        ' SaveFailed.
        sSql.Append(" WHERE PaymentPoolVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId is set to @WhereId so the output parameter is filled on update as well. The
        ' select reads the stamp the server gave the row after this update.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolVariety] WHERE PaymentPoolVarietyId=@WhereId")

        cmdDb = myDb.GetSqlStringCommand(sSql.ToString)
        ' The row is located by OldId, not by the current ID, so the update targets the record as
        ' it was loaded even if ID has been changed in memory since.
        myDb.AddInParameter(cmdDb, "WhereId", DbType.Int32, OldId)

        Return cmdDb

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)

        'add params
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' For the ConcurTimeStamp
        Dim pConcur As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp can only come back from the server, so the parameter is output-only.
        ' On update it also carries the loaded stamp into the WHERE clause and returns the new
        ' one.
        If bIsInsert Then
            pConcur.Direction = ParameterDirection.Output
        Else
            pConcur.Direction = ParameterDirection.InputOutput
            pConcur.Value = Me.ConcurTimeStamp
        End If

        ' Return the record ID from a create (returns DBNull on update)

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lngErrors As List(Of IValidateRecordResult)

        lngErrors = New List(Of IValidateRecordResult)

        ' Zero is the only value treated as missing for either key.
        If PaymentPoolId = 0 Then lngErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        If VarietyId = 0 Then lngErrors.Add(New Torvovia.Core.ValidateRecordResult("VarietyId", "Variety must be specified."))
        Return lngErrors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A stored stamp that no longer matches the loaded one becomes a validation error, so
        ' SaveRecord stops before any write.
        If IsTimeStampCurrent() = False Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filter As New PaymentPoolVariety.FilterArguments
        With filter
            .ClearFilterParameters()
            ' The lookup uses OldId, the key the record was loaded with, which is the same key the
            ' UPDATE's WHERE clause uses.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filter)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim lngReturn As IMethodResult
        ' Only a boxed Integer zero matches Equals(0). Zeros of other numeric types pass this
        ' check and go on to the client-type branch.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolVarietyId has not been specified.")
        ' iGo or next app area....

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy

                lngReturn = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, lngReturn.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    lngReturn.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lngReturn.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return lngReturn

            Case Else

                Dim filter As PaymentPoolVariety.FilterArguments

                Try
                    ' Check if any lookup tables outside the friendly database have links to this record before it can be deleted.
                    lngReturn = OpenRecord(value)
                    ' Test if this has been archived
                    If lngReturn.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        ' A record whose DeletedDate is earlier than the server date counts as
                        ' already archived. It is reported as success without removing the row,
                        ' unless EnforceDelete is set.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    ' or the user has specified a force delete 

                    If lngReturn.Result <> IMethodResult.MethodResultStatus.Success Then Return lngReturn

                    ' ignoreWarnings is passed as True here, so only errors from DeleteRecordOK
                    ' stop the delete. Warnings never do.
                    lngReturn = Me.DeleteRecordOK(value, True)
                    If lngReturn.Result <> IMethodResult.MethodResultStatus.Success Then Return lngReturn

                    lngReturn = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If lngReturn.Result <> IMethodResult.MethodResultStatus.Success Then Return lngReturn

                    ' Delete all records where the primary key is equal to Value
                    filter = New PaymentPoolVariety.FilterArguments
                    With filter
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        Using deleteCmd As DbCommand = CreateDeleteDbCommand(filter)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)
                        End Using
                    End With

                    ' Mark this record as being deleted
                    RecordIsDeleted = True

                    ' Add record to Audit table if this record is being saved
                    DeleteRecordAudit()

                    ' Broadcast a Delete event
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException is checked for the constraint case. Every other
                    ' exception gets the general message below.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            ' This is a Foreign Key constraint failure
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Returns Success if this record can be safely deleted. i.e. Not used by any other objects in the system. 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>An instance of a MethodResult class</returns>
    ''' <remarks>
    ''' This method is called before DeleteRecord is carried out.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodRes As MethodResult

        methodRes = New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' Select the client type
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy
                ' Ask the Data Provider to check if the record can be deleted
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodRes.ErrorMessage, methodRes.WarningMessage, ignoreWarnings) Then
                    methodRes.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodRes.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return methodRes

            Case Else
                '#  Do some checking on if this record can be removed

                If Len(methodRes.ErrorMessage) > 0 Then
                    Return methodRes

                End If

                ' Test For other links
                ' see if there are some lookup tables that link to this record
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(methodRes.WarningMessage) > 0 Then
                    Return methodRes
                End If

                methodRes.Result = IMethodResult.MethodResultStatus.Success
                Return methodRes
        End Select


    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PaymentPoolVariety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArguments As New PaymentPoolVariety.FilterArguments
        ' Pass the value False, False to ensure that all records are deleted, not just those archived.
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)
    End Function


    ''' <summary>
    ''' Deletes child record(s) linked to a case event.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' The calling method must check that it is ok to delete a record and formally declare the item 
    ''' as deleted at the end to prevent multiple delete actions.
    ''' </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch e As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, e)
        End Try
    End Function

    ''' <summary>
    ''' ClearFilterParameters runs only when EnforceDelete is set. Otherwise the filter keeps the
    ''' deleted-date parameter that the FilterArguments constructor adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolVariety.FilterArguments
        Dim filter As New PaymentPoolVariety.FilterArguments
        If EnforceDelete Then filter.ClearFilterParameters()
        Return filter

    End Function
    Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As PaymentPoolVariety.FilterArguments

        filter = GetDeleteFilterArguments()
        filter.PaymentPoolId("=") = value

        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filter As PaymentPoolVariety.FilterArguments

        filter = GetDeleteFilterArguments()
        filter.VarietyId("=") = value

        Return DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length > 0 Then
            ' A separate instance is used, so the record and row state held by this object are
            ' left as they are. Failures throw ApplicationException instead of returning a result.
            Dim poolVariety As New PaymentPoolVariety(mSysArgs, mDbTransaction)
            Dim res As IMethodResult = poolVariety.OpenRecord(value)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)
            ' Example: a DeletedDate of 14:30:00 is passed on as 14:29:00. The date must be read
            ' here, before the reset below replaces it with the empty date.
            Dim originalDeletedDate As DateTime = poolVariety.DeletedDate.AddMinutes(-1)   ' To unmark records that might have been individually deleted after the cascade delete, set the originalDeletedDate to 1 min less to make sure that this records is selected and updated to zero date.

            ' Reset the DeletedDate
            poolVariety.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Now save it
            res = poolVariety.SaveRecord
            If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)
            ' Now reactivate the child records
            Me.ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' ReActivateRecord calls this with the parent's DeletedDate minus one minute. It does nothing,
    ''' so reactivation currently restores only the link row itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        ' There are no children, but its possible that in the future there may be, and the coder may forget to check to modify things
        ' so they can perform a reactivate of associated children. In this case they add the necessary code here.
    End Sub

    Public Function PaymentPoolVarietys() As IQueryable(Of PaymentPoolVariety)

        Return PaymentPoolVarietys(New PaymentPoolVariety.FilterArguments)

    End Function

    Private Function PaymentPoolVarietys(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolVariety)
        Dim sqlList As String
        Dim resList As List(Of PaymentPoolVariety)

        sqlList = "SELECT  PaymentPoolVarietyId, PaymentPoolId, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolVariety]"

        Dim orderBy As String = String.Empty

        Dim dtPaymentPoolVariety As DataTable
        Using cmdDb As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlList, orderBy)
            dtPaymentPoolVariety = ExecuteDataTable(mSysArgs, mDbTransaction, cmdDb)
        End Using
        Dim poolVariety As PaymentPoolVariety
        resList = New List(Of PaymentPoolVariety)
        For Each currentRowObj As DataRow In dtPaymentPoolVariety.Rows
            poolVariety = New PaymentPoolVariety(mSysArgs, mDbTransaction)
            ' Each row gets its own instance, which shares this object's system arguments and
            ' transaction.
            poolVariety.OpenRecordByDataRow(currentRowObj)
            resList.Add(poolVariety)
        Next

        ' All rows are loaded into memory first. LINQ on the result runs over the array, not
        ' against the database.
        Return resList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New PaymentPoolVariety.FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSqlSelect As String
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String
        Dim sWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy
                ' Remote clients get the list from the data provider and never reach the SQL
                ' below.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is handled. Any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sSqlOrderBy = LIST_SQL_ORDER_BY
                        ' Change or remove this GROUP BY clauses as required.
                        sSqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Dim dtList As DataTable
                Using cmdDb As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sWhere, sSqlOrderBy, sSqlGroupBy)
                    dtList = ExecuteDataTable(mSysArgs, mDbTransaction, cmdDb)
                End Using
                Return dtList

        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentPoolVariety.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSelectList As String
        ' ORDER BY clause is optional depending on the SQL used.
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlGroupBy = ""
                sSqlOrderBy = ""
                ' The LEFT OUTER JOIN keeps links whose pool row is missing, showing a null
                ' description. FetchList uses INNER JOINs and leaves such links out.
                sSelectList = "SELECT  [dbo].[PaymentPoolVariety].PaymentPoolVarietyId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolVariety] " & _
                 " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolVariety].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                sSqlOrderBy = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim whereList As String
        whereList = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelectList, whereList, sSqlOrderBy, sSqlGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Rows returned must be unique
        ' Add field names from datTable into the array below which must uniquely identify each row
        Dim lstUniqueFieldNames As String() = New String() {}
        lstUniqueFieldNames = GetMappedFieldNames(lstUniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, lstUniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim sSelectList As String
        Dim sGroupBy As String

        ' Create filterArgs here if nothing has been passed to the method to cope with IQueryable e.g. combo controls or filterArgs from a client application.
        If filterArgs Is Nothing Then filterArgs = New PaymentPoolVariety.FilterArguments()

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' With INNER JOINs, a link appears only when both its pool row and its variety row
                ' exist.
                sSelectList = "SELECT [dbo].[PaymentPoolVariety].PaymentPoolVarietyId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[PaymentPoolVariety].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolVariety].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolVariety] " & _
                           " INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolVariety].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[Variety] ON [dbo].[PaymentPoolVariety].[VarietyId] = dbo.[Variety].[VarietyId]"
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereList As String
        whereList = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSelectList, whereList, orderBySql, sGroupBy)
    End Function

    ''' <summary>
    ''' For local clients every fetchName throws, since no names are handled here.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        ' iGo or Next Sutff
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' Select the type of fetch as required.
                Select Case fetchName
                    Case Else
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' To fix this error you need to add code to handle the FetchName being passed from the Browse Grid.
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' For local clients no method name is handled. Every call returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' iGo or Next Sutff
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' Select the type of method as required.
                Select Case methodName
                    Case Else

                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' To fix this error you need to add code to handle the methodName being passed.
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' For local clients no fetchName is handled. Every call returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' iGo or Next Sutff
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RenreLorWeb, ISystemArguments.ClientTypeIndex.RenreLorWebProxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' Select the type of fetch as required.
                Select Case fetchName
                    Case Else
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' To fix this error you need to add code to handle the FetchName being passed from the Browse Grid.
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        ' @@@@@@@
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function


    ''' <summary>
    ''' Uses the same filter as the List(ByVal filterArgs As IFilterArguments) procedure to return a list of objects.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsPaymentPoolVarietys() As List(Of PaymentPoolVariety)
        Return ListAsPaymentPoolVarietys(Nothing)
    End Function
    Private Function ListAsPaymentPoolVarietys(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolVariety)

        Dim sqlList As String
        Dim resList As List(Of PaymentPoolVariety)


        sqlList = "SELECT  PaymentPoolVarietyId, PaymentPoolId, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolVariety]"

        Dim orderBy As String = String.Empty

        Dim dtPaymentPoolVariety As DataTable
        Using cmdDb As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlList, orderBy)
            dtPaymentPoolVariety = ExecuteDataTable(mSysArgs, mDbTransaction, cmdDb)
        End Using
        Dim poolVariety As PaymentPoolVariety
        resList = New List(Of PaymentPoolVariety)
        For Each currentRowObj As DataRow In dtPaymentPoolVariety.Rows
            poolVariety = New PaymentPoolVariety(mSysArgs, mDbTransaction)
            poolVariety.OpenRecordByDataRow(currentRowObj)
            resList.Add(poolVariety)
        Next

        Return resList

    End Function
    ''' <summary>
    ''' Only links whose DeletedDate is on or after deletedDate are returned. The other
    ''' ByPaymentPoolId, ByVarietyId and ByDeletedDate helpers below apply the same "&gt;=" rule.
    ''' </summary>
    Public Function PaymentPoolVarietysByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments


        filter.DeletedDate(">=") = deletedDate
        filter.PaymentPoolId("=") = value


        Return PaymentPoolVarietys(filter)
    End Function

    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.PaymentPoolId("=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsPaymentPoolVarietysByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.PaymentPoolId("=") = value
        Return Me.ListAsPaymentPoolVarietys(filter)
    End Function

    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.PaymentPoolId("=") = value
        Return Me.FetchListForComboControl(filter)
    End Function

    Public Function PaymentPoolVarietysByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments


        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value


        Return PaymentPoolVarietys(filter)
    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsPaymentPoolVarietysByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        Return Me.ListAsPaymentPoolVarietys(filter)
    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value
        Return Me.FetchListForComboControl(filter)
    End Function

    Public Function PaymentPoolVarietysByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments


        filter.DeletedDate(">=") = value


        Return PaymentPoolVarietys(filter)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filter)
    End Function

    Public Function ListAsPaymentPoolVarietysByDeletedDate(ByVal value As DateTime) As List(Of PaymentPoolVariety)
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = value
        Return Me.ListAsPaymentPoolVarietys(filter)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Counts with the same "&gt;=" deletedDate rule as the list helpers, so a count and a list
    ''' built from the same arguments agree.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.PaymentPoolId("=") = value

        Return RecordCount(filter)
    End Function

    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = deletedDate
        filter.VarietyId("=") = value

        Return RecordCount(filter)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filter As New PaymentPoolVariety.FilterArguments

        filter.DeletedDate(">=") = value

        Return RecordCount(filter)
    End Function

    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
    Public Sub New( _
        ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)
    End Sub

    Public Sub New( _
        ByVal transaction As DbTransaction)

        MyBase.New(transaction)
    End Sub
    Public Sub New( _
        ByVal sysArgs As ISystemArguments, _
        ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' DeleteRecord uses ClassNameAsWords when it builds its messages.
        ClassNameAsWords = ClassNameToText
        ' Marks this type as keeping a DeletedDate column, so deletion can be recorded as a date.
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Returns the open record SELECT statement
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Used in the DataRecoveryProvider and the openRecordByDataRow function</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Gets or sets the values in the dataRow
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The resulting Dictionary currently has the values keyed with the field names
    ''' In future if needed we can change the order and the results only returned as a 
    ''' list (Values() only). This is done for the export provider to iGo. The export provider
    ''' itself is available in the _baseTemplate folder.
    ''' </remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, so the incoming values have somewhere
            ' to go.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' Double check we get the right ID
            OldId = ID
            ' A zero key marks the row as new, so the next save inserts. A non-zero key is updated
            ' in place through the OldId taken just above.
            mbIsNew = (CInt(mDataRow("PaymentPoolVarietyId")) = 0)
            ' Make sure the ison delete field is set correctly
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set

    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("PaymentPoolVarietyId", GetType(System.Int32))
            ' 0 means "not yet saved": OpenRecord and DeleteRecord refuse it, and RecordData sets
            ' mbIsNew from it.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("VarietyId", GetType(System.Int32))
            ' -1 is the value the Variety property treats as "no variety"; it returns a blank
            ' Variety for it without a query.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' There is no stamp until the first save or load. The update path sends this value as
            ' its concurrency check.
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub

    ''' <summary>
    ''' Tells IPaymentPoolAttribute callers which column holds the attribute.
    ''' </summary>
    Public ReadOnly Property AttributeIdFieldName As String Implements Interfaces.IPaymentPoolAttribute.AttributeIdFieldName
        Get
            Return "VarietyId"
        End Get
    End Property

    Public Function CreateNew(ByVal poolId As Integer, ByVal poolAttributeId As Integer) As IMethodResult Implements Interfaces.IPaymentPoolAttribute.CreateNew
        ' AddNew resets the row first, so no values from an earlier record reach the new link.
        AddNew()
        PaymentPoolId = poolId
        VarietyId = poolAttributeId
        Return SaveRecord()
    End Function

    Public Function EnforceDeleteRecordsByPaymentPoolId(ByVal poolId As Integer) As IMethodResult Implements Interfaces.IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
        ' EnforceDelete stays True on this instance after the call, so later deletes through the
        ' same object also take the enforced path.
        EnforceDelete = True
        Return DeleteRecordsByPaymentPoolId(poolId, False, False)
    End Function

    Public Function GetAttributeIds(ByVal poolId As Integer) As System.Collections.Generic.List(Of Object) Implements Interfaces.IPaymentPoolAttribute.GetAttributeIds
        Dim objs As List(Of PaymentPoolVariety)
        ' Using Now as the cut-off reads only links whose DeletedDate is on or after the current
        ' time. Distinct drops repeats, so two links to variety 7 give one entry.
        objs = ListAsPaymentPoolVarietysByPaymentPoolId(poolId, Now)
        Return (From x In objs Select CObj(x.VarietyId)).Distinct.ToList
    End Function
    Public Function GetAttributeCodes(ByVal poolId As Integer) As System.Collections.Generic.List(Of String) Implements Interfaces.IPaymentPoolAttribute.GetAttributeCodes
        Dim objs As List(Of PaymentPoolVariety)
        objs = ListAsPaymentPoolVarietysByPaymentPoolId(poolId, Now)
        ' There is no Distinct here, so a variety linked twice is listed twice. Each x.Variety
        ' opens its Variety record, which means one extra read per link.
        Return (From x In objs Select x.Variety.VarietyCode).ToList
    End Function

#Region " FilterArguments "

    ''' <summary>
    ''' Specifies the FilterArguments specific to the PaymentPoolVariety object
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every filter made from this class starts with a default deleted-date parameter on
            ' this table, including the ones passed to the list and count methods.
            MyBase.AddDefaultDeletedDateParameter(PaymentPoolVariety.TABLE_NAME, "DeletedDate")
        End Sub
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Put some code in here to validate the parameters if necessary
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Put some code in here to validate the parameters if necessary
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Specifies the field names to be used to populate the database table rows. i.e. to load rows
    ''' to a data table before a record is saved.
    ''' </summary>
    ''' <remarks>
    ''' Normally used by ConcurrentDatTable or DataRecoveryProvider.
    ''' </remarks>
    Public Class FieldNames
        Public Const Id As String = "PaymentPoolVarietyId"
        Public Const PaymentPoolVarietyId As String = "PaymentPoolVarietyId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const VarietyId As String = "VarietyId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolVarietyId, PaymentPoolId, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolVariety]"

        ''' <summary>
        ''' InitDataRow and GetFieldNames both use this list. It names the same six columns as
        ''' OpenRecordSelect and mDataTableInit, and a new column belongs in all three.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Tip: Dont forget to add the filterArgs field here....
            Return New String() {PaymentPoolVarietyId, PaymentPoolId, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
