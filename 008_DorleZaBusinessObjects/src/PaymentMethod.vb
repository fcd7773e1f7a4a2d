Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract>
Public Class PaymentMethod
    Inherits BaseBusinessClass

#Region " Constants "

    Public Const DISPLAY_FIELDNAME As String = "PaymentMethodDescription"
    Public Const ClassNameToText As String = "Payment Method"
    Public Const TABLE_NAME As String = "[dbo].[PaymentMethod]"
    Public Const PerKgPacked As Integer = DorleZa.Interfaces.DorleZaConstants.PaymentMethodIndex.KG
    Public Const PerUnitPacked As Integer = DorleZa.Interfaces.DorleZaConstants.PaymentMethodIndex.Unit
    Public SkipDbUniquesness As Boolean

#End Region

#Region " Code universal to all projects "

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The description is aliased to [Payment Method Description]. FetchListTestUnique depends on
    ''' that alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentMethodID, " & _
                                            "PaymentMethodDescription As [Payment Method Description] " & _
                                        "FROM [dbo].[PaymentMethod]"

    ''' <summary>
    ''' The leading space is needed because this text is appended directly after the WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentMethodDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Returns the database field name used for the given property in filter expressions.
    ''' </summary>
    ''' <param name="m">The property member.</param>
    ''' <returns>String.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these five property names can be used in filter expressions. ID maps to
        ' PaymentMethodID, and the others map to columns of the same name.
        Dim memberName As String = m.Name
        Select Case memberName
            Case "ID"
                Return "PaymentMethodID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' Any other property name throws NotSupportedException rather than producing an
                ' unknown column.
                Throw New NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
        End Select

    End Function

#Region " Class Contructors "

    ''' <summary>
    ''' Create a new empty PaymentMethod object.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Create a new empty PaymentMethod object with the
    ''' system arguments specified.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    ''' <summary>
    ''' Create a new empty PaymentMethod object with the
    ''' Database System.Data.Common.DbTransaction specified.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Create a new empty PaymentMethod object with the
    ''' Core.SystemArguments and Database System.Data.Common.DbTransaction.  Used by the
    ''' DorleZa.BusinessLogic objects to instantiate a DataObject.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Override the Core.BaseBusinessClass.NewCommon to setup class specifics.
    ''' </summary>
    ''' <param name="transaction">Database transaction object.</param>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is used in error text such as the delete messages.
        ClassNameAsWords = ClassNameToText  'Class Name as Words
        ' The flag is set here so every constructor overload gets the same setting.
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Required by UI to open record to obtain field names. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Dim szSqlStatement As String
        szSqlStatement = "SELECT  PaymentMethodID, " & _
                                        "PaymentMethodDescription, " & _
                                        "DeletedDate, " & _
                                        "CreatedDateTime, " & _
                                        "ConcurTimeStamp " & _
                        "FROM [dbo].[PaymentMethod]"
        Return szSqlStatement

    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Read and Write property that returns data as a lookup Dictionary collection.
    ''' </summary>
    ''' <value>Dictionary collection.</value>
    ''' <returns>Loads using the specified Dictionary data object.</returns>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As Generic.Dictionary(Of Object, Object))
            ' A missing row is created first, so the dictionary always has a row to load into.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID 'Set OldId in record has been successfully opened or written to database.
            ' A record whose PaymentMethodID is 0 is treated as new, so the next SaveRecord
            ' inserts it.
            mbIsNew = (CInt(mDataRow.Item("PaymentMethodID")) = 0)
            ' RecordIsDeleted is derived from DeletedDate, so it is true for any value other than
            ' the empty date.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Read only property to return the current objects unique description.
    ''' </summary>
    ''' <value>String.</value>
    ''' <returns>String.</returns>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription

    End Function

    ''' <summary>
    ''' Enable the use of generic user interfaces.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Read only property for the description of this Payment Method record.
    ''' </summary>
    ''' <value>String.</value>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strBuilder As StringBuilder = New StringBuilder

            If strBuilder.Length > 0 Then strBuilder.Append(", ")
            strBuilder.Append(Me.PaymentMethodDescription)

            UniqueDescription = strBuilder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Return the field name to be used for locating the record
    ''' was inserted.
    ''' </summary>
    ''' <value>String.</value>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Return the primary key field name used by this Payment Method object.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentMethodID"

        End Get
    End Property

    ''' <summary>
    ''' Return the preferred value when used in a ComboBox.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentMethodID"
        End Get

    End Property

    ''' <summary>
    ''' Return the field to be displayed when used in a ComboBox.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get

    End Property

    ''' <summary>
    ''' Retrieve the name of table used by the
    ''' current Torvovia.Core.BaseBusinessClass object.
    ''' </summary>
    ''' <value>String.</value>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME

        End Get
    End Property

    ''' <summary>
    ''' Read only property to return True or False if the current record has been updated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    ''' <summary>
    ''' Read and Write ID property allowing the Payment Method record to be changed in memory 
    ''' without effecting the original Record ID.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0, the same value used to mark a new record.
            If IsDBNull(mDataRow.Item("PaymentMethodID")) Then
                ID = 0
            Else
                ID = mDataRow.Item("PaymentMethodID")
            End If
        End Get

        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("PaymentMethodID") = DBNull.Value
            Else
                mDataRow.Item("PaymentMethodID") = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Read and Write property for the Payment Method description.
    ''' </summary>
    ''' <value>String.</value>
    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey("[dbo].[PaymentMethod]", "PaymentMethodDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PaymentMethodDescription() As String
        Get
            ' The column default is an empty string, so a new row reads as "" rather than failing
            ' CStr on DBNull.
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trim means "  Cash " is stored as "Cash", so the duplicate check compares trimmed
            ' text. VB Trim returns "" for Nothing, so a null value fails the required check.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Read and Write property for the date the record was deleted.
    ''' </summary>
    ''' <value>DateTime.</value>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentMethod]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is treated as not deleted. It is replaced with the empty date, and
            ' RecordIsDeleted is kept in step with the stored value.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read only property for the date and time the record was created.
    ''' </summary>
    ''' <value>DateTime.</value>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentMethod]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so an unsaved row returns MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                CreatedDateTime = DateTime.MinValue
            Else
                CreatedDateTime = CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Read and Write property for the concurrency timestamp.
    ''' </summary>
    ''' <value>Timestamp.</value>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentMethod]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A null timestamp reads as Nothing, as it does on a new row.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Product Owners assigned to this Payment Method.
    ''' </summary>
    Public ReadOnly Property ProductOwners() As List(Of ProductOwner)
        Get
            ' This runs a query every time the property is read. Callers should keep the returned
            ' list rather than reading the property repeatedly.
            Dim child As New ProductOwner(mSysArgs, mDbTransaction)
            Return child.ListAsProductOwnersByPaymentMethodId(CInt(ID), CreatedDateTime)
        End Get
    End Property


#End Region

#Region " Methods "


    ''' <summary>
    ''' Adds a new Payment Method record.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        'Need to set mbIsNew before setting OldId,
        'as the later uses the former when set.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' A fresh row takes the defaults from mDataTableInit: Id 0, empty description and no
        ' timestamp.
        mDataRow = CreateDataRow()
        ' The insert never writes CreatedDateTime. This client-side value stays in memory until
        ' the record is reopened with the value the database set.
        mDataRow.Item("CreatedDateTime") = DateTime.Now 'Set record created date
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue  'Instantiate date fields from the database to their empty value.
    End Sub

    ''' <summary>
    ''' The Torvovia.Core.BaseDataObject.Clone() method allows an existing record to be changed
    ''' into a new record.  Typically used for duplicating a current record.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        ' With Id 0 and OldId 0, the next SaveRecord inserts a new row. The description and
        ' DeletedDate are kept.
        mDataRow.Item("PaymentMethodID") = 0

    End Sub


    ''' <summary>
    ''' Returns True if record exists, False if not.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Returns True or False if a Payment Method exists in the database.
    ''' Uses the default Id filter to check for if the record exists.
    ''' </summary>
    ''' <param name="value">The Payment Method Id.</param>
    ''' <returns>Boolean</returns>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False. Nothing converts to 0 through CInt and searches for Id 0.
        If IsDBNull(value) Then Return False
        Dim recordId As Integer = CInt(value)
        Dim searchArgs As New FilterArguments
        With searchArgs
            .ClearFilterParameters()
            .Id("=") = recordId
        End With

        Return RecordExists(CType(searchArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Returns an empty DataRow from a new empty table.
    ''' </summary>
    ''' <param name="dataRow">As a return parameter it provides 
    ''' the updated DataRow with missing fields added to the 
    ''' old DataRow.</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway PaymentMethod supplies an empty table with this class's columns and
        ' defaults. The passed row is then merged with those columns.
        Dim data As DataTable = New PaymentMethod(mSysArgs, mDbTransaction).mDataTable
        Dim myDataRow As DataRow = data.NewRow
        InitDataRow(dataRow, myDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Returns the Payment Method record Id given
    ''' the Payment Method record description.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns an array of PaymentMethod field names.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the requested Payment Method record.
    ''' </summary>
    ''' <param name="value">Id.</param>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Both 0 and Nothing stop here without a query. DBNull or non-numeric text throws
        ' InvalidCastException in CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Error, _
                "Unable to open record where Id has not been specified.")
        End If

        Dim searchArgs As New FilterArguments
        With searchArgs
            ' Clearing first means the lookup uses only the Id condition.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(CType(searchArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Opens the requested record using the provided filter arguments.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens the requested Payment Method record.
    ''' </summary>
    ''' <param name="paymentMethodDescription">Payment description.</param>
    ''' <returns>IMethodResult</returns>
    Public Function OpenRecordByPaymentMethodDescription(ByVal paymentMethodDescription As String) As IMethodResult

        Dim searchArgs As New FilterArguments
        With searchArgs
            .ClearFilterParameters()
            .PaymentMethodDescription("=") = paymentMethodDescription
        End With

        Return OpenRecordByFilterArguments(CType(searchArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Returns True if a record exists
    ''' for the Payment Method description.
    ''' </summary>
    ''' <param name="paymentMethodDescription">Description.</param>
    ''' <returns>Boolean</returns>
    Public Function RecordExistsForPaymentMethodDescription(ByVal paymentMethodDescription As String) As Boolean
        Dim searchArgs As New FilterArguments
        With searchArgs
            .ClearFilterParameters()
            .PaymentMethodDescription("=") = paymentMethodDescription
        End With

        Return RecordExists(CType(searchArgs, IFilterArguments))
    End Function


    ''' <summary>
    ''' Saves a new or updates and existing Payment Method to the database.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves a new or updates and existing Payment Method to the database.
    ''' Also the events are broadcasted via the .NET event delegates when the
    ''' argument broadCastEvents is given a value of True.  
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim methodResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Windows and web clients hand the whole save to the remote data provider. Local
        ' validation, concurrency and audit steps below run only for the other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim myReturnValue As New MethodResult
                ' The provider fills ErrorMessage on failure. A broadcast only happens after a
                ' successful save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myReturnValue.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    myReturnValue.Result = MethodResultStatus.Successful
                Else
                    myReturnValue.Result = MethodResultStatus.Failed
                End If

                Return myReturnValue

            Case Else

                ' The flag is reset on every local save, so it reflects only the outcome of this
                ' call.
                ReOpenRequired = False
                ' Field rules run first, then the database checks. All errors are collected into
                ' one list and returned before any command is built.
                Dim recordErrors As List(Of IValidateRecordResult) = ValidateRecord()

                'Call Validate record
                ValidateRecordUsingDatabase(recordErrors)
                If recordErrors.Count > 0 Then
                    Dim myMethods As New MethodResult(recordErrors)
                    Return myMethods
                End If

                ' With no edits, success is returned without touching the database, so no audit
                ' row or broadcast is produced.
                If Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Successful)
                End If

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    ' Zero rows means the WHERE on Id and timestamp matched nothing.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The new identity is copied in before the audit, the broadcast and the
                        ' OldId assignment, so all of them see the database key rather than 0.
                        mDataRow.Item("PaymentMethodID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    'Get the generated concurrency timestamp
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The new timestamp must be stored in the row. Otherwise the next update
                        ' of this same object would match no row and fail as a concurrency error.
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs.
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    SaveRecordAudit(action)

                    ' AcceptChanges resets the row's change tracking, so a second SaveRecord with
                    ' no edits returns at the HasChanges check without writing.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    OldId = ID 'Set OldId to new Id in case user assigns CurrentDataRow.
                    ' Later saves of this object become updates keyed on the OldId set above.
                    mbIsNew = False   'Row is no longer new.
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception during the write, audit or broadcast comes back as a failed
                    ' MethodResult rather than propagating.
                    methodResult = New MethodResult("Error Saving Payment Method", ex)
                End Try

                Return methodResult

        End Select

    End Function

    ''' <summary>
    ''' Save the checked list data which maps two tables together using a many to many relationship.
    ''' </summary>
    ''' <param name="datObject">DataObject.</param>
    ''' <param name="parentObjectTypeName">ParentObject name.</param>
    ''' <param name="parentId">ParentObject Id.</param>
    ''' <param name="checkedValues">null.</param>
    ''' <param name="unCheckedValues">null.</param>
    ''' <param name="optionalArgument">null.</param>
    ''' <returns>Returns a MethodResult which provides detail if an error has occured.</returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim myReturnValue As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myReturnValue.ErrorMessage) Then
                    myReturnValue.Result = MethodResultStatus.Successful
                Else
                    myReturnValue.Result = MethodResultStatus.Failed
                End If

                Return myReturnValue

            Case Else

                Dim myPaymentMethodId As Integer = CInt(parentId)
                Dim searchArgs As New FilterArguments

                With searchArgs
                    'Add  records
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1

                        ' Check if record already exists
                        Dim id As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(CType(searchArgs, IFilterArguments)) Then
                            Dim methodResult As IMethodResult
                            AddNew()
                            methodResult = SaveRecord(False)
                            If methodResult.Result <> MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If

                    Next

                    'Remove records
                    For i = 0 To unCheckedValues.Length - 1

                        ' Check if record already exists
                        Dim id As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = id
                        If RecordExists(CType(searchArgs, IFilterArguments)) Then
                            EnforceDelete = True
                            Dim methodResult As IMethodResult
                            methodResult = DeleteRecordsByFilterArguments(CType(searchArgs, IFilterArguments), False, True)
                            If methodResult.Result <> MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If

                    Next

                End With

                Return New MethodResult(MethodResultStatus.Successful)
        End Select

    End Function

    ''' <summary>
    ''' Initialises the data table with the Payment Method columns.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Column names and types must match FieldNames and the SELECT lists, because rows from the
        ' database are loaded into this shape.
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As New DataColumn("PaymentMethodID", GetType(Integer))
            ' An Id of 0 is what marks a record as new in the RecordData setter.
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            myDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myDataColumn)

            ' CreatedDateTime has no default, so it is DBNull until set by AddNew or loaded from
            ' the database.
            myDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(myDataColumn)

            ' A DefaultValue of Nothing is stored as DBNull, which the ConcurTimeStamp getter
            ' returns as Nothing.
            myDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)
        End With

    End Sub

#End Region

#Region " Record Validation "

#Region " State of HasChanges property "

    ''' <summary>
    ''' Returns True if any of the fields you wish to check have been changed else returns False.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

#End Region

#Region " Save the Record "

    ''' <summary>
    ''' Assigns the record to be inserted to the System.Data.Common.DbCommand
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand

        ' The statement is chosen by mbIsNew, but parameter direction is chosen by bIsInsert.
        ' SaveRecord passes mbIsNew for both, and the two must agree or the timestamp parameter
        ' has the wrong direction.
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)

        Return dbCmd

    End Function


    ''' <summary>
    ''' Creates the System.Data.Common.DbCommand to be used for the Insert.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim myStringBuilder As StringBuilder = New StringBuilder()

        myStringBuilder.Append("INSERT INTO [dbo].[PaymentMethod](")
        myStringBuilder.Append(DISPLAY_FIELDNAME)
        myStringBuilder.Append(", DeletedDate") 'Do not insert into the CreateDateTime field, this is handled by the database.
        myStringBuilder.Append(") VALUES(")
        myStringBuilder.Append(" @PaymentMethodDescription")
        myStringBuilder.Append(", @DeletedDate") 'Do not insert into the CreateDateTime field, this is handled by the database.
        ' SCOPE_IDENTITY() returns the identity made by this INSERT in this scope. The trailing
        ' SELECT hands back that new key and the timestamp the database generated, so no second
        ' round trip is needed.
        myStringBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " & _
                               "@ConcurTimeStamp = ConcurTimeStamp " & _
                               "FROM [dbo].[PaymentMethod] WHERE PaymentMethodID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(myStringBuilder.ToString)

    End Function

#Region "Save Record Update"

    ''' <summary>
    ''' Creates the System.Data.Common.DbCommand to be used for the Update.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim myStringBuilder As StringBuilder = New StringBuilder()

        myStringBuilder.Append("UPDATE [dbo].[PaymentMethod] SET ")
        myStringBuilder.Append(SaveRecordUpdateSQLGet)
        ' The UPDATE succeeds only when the row still holds the timestamp this object read. If
        ' another user saved in between, no row matches, ExecuteNonQuery returns 0 and SaveRecord
        ' reports ConcurrencyError.
        myStringBuilder.Append(" WHERE PaymentMethodID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        myStringBuilder.Append("; SELECT @ReturnId=@WhereId, " & _
                                "@ConcurTimeStamp = ConcurTimeStamp " & _
                                "FROM [dbo].[PaymentMethod] WHERE PaymentMethodID=@WhereId")

        Dim myUpdateCommand As DbCommand = myDb.GetSqlStringCommand(myStringBuilder.ToString)
        ' WhereId is bound to OldId, the key the record was opened or last saved with. The row is
        ' therefore found by its stored key even if ID was changed in memory.
        myDb.AddInParameter(myUpdateCommand, "WhereId", DbType.Int32, OldId)

        Return myUpdateCommand

    End Function

#End Region

    ''' <summary>
    ''' Define the save record parameters for the System.Data.Common.DbCommand.
    ''' </summary>
    ''' <param name="bIsInsert">State.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PaymentMethodDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' This parameter is added through SqlCommand, so the command from the Database must be a
        ' SqlCommand. Any other command type fails this cast with an InvalidCastException.
        Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only, because a new row has none yet. On update it
        ' also carries the read value into the WHERE clause. A cloned record keeps its old
        ' timestamp in memory, but the insert never sends it.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is declared Int32, and SaveRecord reads it back with CInt into PaymentMethodID.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) 'Return a long value back to the client.

    End Sub

#End Region

#Region " Validation "

    ''' <summary>
    ''' Validates record fields before allowing a save.
    ''' </summary>
    ''' <returns>List of validation errors.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' The description setter trims its value, so a whitespace-only description fails this
        ' check as empty.
        Dim myErrors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        'do 'required' check first.
        If String.IsNullOrEmpty(Me.PaymentMethodDescription) Then
            myErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return myErrors

    End Function

    ''' <summary>
    ''' Provides database validation and rules.
    ''' </summary>
    ''' <param name="errors">Any broken rule is added to this list.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim searchArgs As New FilterArguments

        With searchArgs
            .ClearFilterParameters()
            .PaymentMethodDescription("=") = PaymentMethodDescription
            ' The record's own Id is excluded so that updating it does not collide with itself. A
            ' new record has Id 0, so every existing match counts.
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(CType(searchArgs, IFilterArguments)) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' This check happens before the write. The timestamp condition in the UPDATE still catches
        ' changes made after this point.
        If Not IsTimeStampCurrent() Then 'Time Stamp
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " ConcurrencyCheck "

    ''' <summary>
    ''' Checks the concurrency timestamp for all Payment Methods
    ''' and determines if the Time Stamp is current.
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' OldId is used rather than ID, so the check targets the row as it was opened.
            .Id("=") = CInt(OldId)
            'We have to use given data as timestamp have been changed.
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))

    End Function

#End Region

#Region " Delete Methods "

    ''' <summary>
    ''' Delete the currently loaded data record if the PaymentMethodID is passed 
    ''' or the Payment Method record which uniquely identifies the record.
    ''' If identifier is missing then deletes the currently loaded record.
    ''' If EnforceDelete is set, delete the record regardless if there is data in the 
    ''' child table.
    ''' </summary>
    ''' <param name="value">Payment Method Id.</param>
    ''' <returns>IMethodResult is returned.</returns>
    ''' <remarks>The calling code must dispose of the IMethodResult object.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
        ' check, and Nothing throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Error, _
                "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PaymentMethodId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim myReturnValue As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myReturnValue.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    myReturnValue.Result = MethodResultStatus.Successful
                Else
                    myReturnValue.Result = MethodResultStatus.Failed
                End If

                Return myReturnValue

            Case Else

                Try
                    ' Order of the local delete: open the record, check it is not in use, remove
                    ' children, run the delete command, then audit and broadcast. Any failed step
                    ' returns before the delete command runs.
                    Dim methodResult As IMethodResult = OpenRecord(value)
                    ' When DeletedDate is already earlier than the server's date and EnforceDelete
                    ' is off, success is returned and nothing is written or audited.
                    If methodResult.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Successful)
                    End If
                    ' DeleteRecordOK is then called with ignoreWarnings True, so only errors such
                    ' as existing Product Owner references can block the delete.
                    If methodResult.Result <> MethodResultStatus.Successful Then
                        Return methodResult
                    End If

                    'Check for Children, if so throw an error.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> MethodResultStatus.Successful Then
                        Return methodResult
                    End If

                    'Remove from children
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> MethodResultStatus.Successful Then
                        Return methodResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                            Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    ' The local path broadcasts the passed value, as does the remote path above.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(MethodResultStatus.Successful)

                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult _
                                (CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Return true or False if the currently loaded Payment record
    ''' if OK to delete else returns False
    ''' </summary>
    ''' <param name="value">Payment Method Id.</param>
    ''' <returns>True or False is returned.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As MethodResult = New MethodResult(MethodResultStatus.Error), strClassName As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = MethodResultStatus.Successful 'Record Found
                Else
                    myResult.Result = MethodResultStatus.Error
                End If
                Return myResult

            Case Else
                strClassName = ClassNameAsWords
                Dim theCount As Integer, myPaymentMethod As New ProductOwner(mSysArgs, mDbTransaction)
                ' References are counted as of the client's DateTime.Now. For example, 3 matching
                ' Product Owners give "Payment Method is currently assigned to 3 ... record(s),
                ' cannot delete".
                theCount = myPaymentMethod.RecordCountByPaymentMethodId(CInt(value), DateTime.Now)
                If theCount > 0 Then
                    With myResult
                        .ErrorMessage = .ErrorMessage & strClassName & " is currently assigned to " & theCount & " " &
                            myPaymentMethod.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                    End With
                End If
                ' myResult starts with Error status, so returning it here reports failure. Errors
                ' are checked before ignoreWarnings and cannot be overridden by it.
                If Len(myResult.ErrorMessage) > 0 Then Return myResult
                If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Successful)
                If Len(myResult.WarningMessage) > 0 Then Return myResult
                myResult.Result = MethodResultStatus.Successful
                Return myResult
        End Select

    End Function

    ''' <summary>
    ''' Delete records by their Ids.
    ''' </summary>
    ''' <param name="ids">PaymentMethod Id.</param>
    ''' <returns>IMethodResult is returned.</returns>
    ''' <remarks>The calling code must dispose of the IMethodResult object.</remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Delete all records without any checks.
    ''' </summary>
    ''' <returns>IMethodResult.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, False)

    End Function

    ''' <summary>
    ''' Delete the child record of PaymentMethod.
    ''' </summary>
    ''' <param name="value">Payment Method Id.</param>
    ''' <returns>IMethodResult is returned.</returns>
    ''' <remarks>The calling code must dispose of the IMethodResult object.</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to clear for this class, so this always succeeds. Product
            ' Owner references are handled by DeleteRecordOK refusing the delete.
            Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Method", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the Delete filter arguments used in the method DeleteRecordsByFilterArguments.
    ''' </summary>
    ''' <returns>FilterArguments.</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        'If we allow an 'enforce' delete,
        'clear the filters so we can remove all records.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ''' <summary>
    ''' Resets the DeletedDate column back to the empty date value
    ''' for a desired record ID.
    ''' </summary>
    ''' <param name="value">Payment Method Id.</param>
    ''' <remarks>Used to cancel a previous DeleteRecord
    ''' where data was deleted in error.</remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so reactivation always runs.
        If Not FieldNames.DeletedDate.Length = 0 Then
            Dim record As New PaymentMethod(mSysArgs, mDbTransaction)
            ' A separate instance is used, so the record loaded in this object is not replaced by
            ' the reactivation. A failed open or save throws ApplicationException instead of
            ' returning a result.
            Dim returnResult As IMethodResult = record.OpenRecord(value)
            If returnResult.Result <> MethodResultStatus.Successful Then
                Throw New ApplicationException(returnResult.ErrorMessage)
            End If

            'Pickup the original deleted date and save then roll back a minute 
            'from that date so that the child deleted items can be reactivated.
            Dim originalDeletedDate As DateTime = record.DeletedDate
            ' For example, a record deleted at 10:30 looks up its children with 10:29 as the date.
            originalDeletedDate = originalDeletedDate.AddMinutes(-1)
            'Set the Payment Method to re-activate
            record.DeletedDate = Constants.EmptyDateValue
            ' The parent is saved before the children are reactivated, so children are never
            ' reactivated under a payment method that is still deleted.
            returnResult = record.SaveRecord()
            If returnResult.Result <> MethodResultStatus.Successful Then
                Throw New ApplicationException(returnResult.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)
        End If

    End Sub

    ''' <summary>
    ''' Resets the DeletedDate column back to the empty date value
    ''' for a child records of the parent Payment Method Id.
    ''' </summary>
    ''' <param name="value">Payment Method Id.</param>
    ''' <remarks>Used to cancel a previous DeleteRecord
    ''' where data was deleted in error.</remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        Dim child As New ProductOwner(mSysArgs, mDbTransaction)
        Dim childData As List(Of ProductOwner) = child.ListAsProductOwnersByPaymentMethodId(CInt(value), originalDeletedDate)
        For Each childRecord As ProductOwner In childData
            ' Each child reactivates itself through its own ReActivateRecord, using its own ID.
            childRecord.ReActivateRecord(childRecord.ID)
        Next

    End Sub

#End Region

#Region " Get Multiple Record(s) "

#Region " Base List Type "

    ''' <summary>
    ''' Returns all the records in the database as an IQuerable of PaymentMethod class.
    ''' </summary>
    Public Function PaymentMethods() As IQueryable(Of PaymentMethod)
        Return PaymentMethods(New FilterArguments)
    End Function

    Private Function PaymentMethods(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentMethod)
        Dim lists As List(Of PaymentMethod) = New List(Of PaymentMethod)
        Dim record As PaymentMethod

        Dim sql As String = "SELECT  PaymentMethodID, " & _
                                        "PaymentMethodDescription, " & _
                                        "DeletedDate, " & _
                                        "CreatedDateTime, " & _
                                        "ConcurTimeStamp " & _
                        "FROM [dbo].[PaymentMethod]"

        ' With no ORDER BY, rows come back in whatever order the server returns them.
        Dim orderBy As String = String.Empty

        Dim myDataTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Each record is a new instance that shares this object's system arguments and
        ' transaction, so it reads and writes inside the same transaction.
        For Each dataRow As DataRow In myDataTable.Rows
            record = New PaymentMethod(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dataRow)
            lists.Add(record)
        Next

        ' AsQueryable over an in-memory array means any LINQ applied to the result runs in memory,
        ' not as SQL. All matching rows are loaded first.
        Return lists.ToArray.AsQueryable

    End Function

#End Region

#Region " ListAsDataTable Type "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns data as a table given the filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim listSql As String
                Dim listOrderBySql As String
                Dim listGroupBySql As String

                ' Only the empty OptionalStringArgument is supported locally. Any other value
                ' throws SystemException, while remote clients pass it to the provider unchecked.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listOrderBySql = LIST_SQL_ORDER_BY
                        listGroupBySql = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The filter becomes the WHERE clause appended to LIST_SQL, ahead of the ORDER BY.
                Dim filterArgsSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand _
                    (mDb, mDbTransaction, filterArgs, listSql, filterArgsSql, listOrderBySql, listGroupBySql)

                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

#End Region

#Region " Fetch List For Combo Control "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Return a list based upon filters given.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Returns 2 Fields [ID] & [Description].
    ''' Valid filters are defined.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String, sqlOrderBy As String, sqlGroupBy As String, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[PaymentMethod].PaymentMethodID As [ID], " &
                                            "[dbo].[PaymentMethod].PaymentMethodDescription AS [Description] " &
                               "FROM [dbo].[PaymentMethod]"

                ' The Id > -1 filter set below is written into the caller's filterArgs object and
                ' stays on it after this call. The object must be a concrete
                ' PaymentMethod.FilterArguments, or the CType throws InvalidCastException.
                sqlOrderBy = " ORDER BY [dbo].[PaymentMethod].PaymentMethodDescription ASC"
                'Define the Filter Arguments that this Fetch list accepts.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        'Define the filter
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The combo list returns two columns, [ID] and [Description], sorted by description.
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function

#End Region

#End Region

#Region " Fetch Lists "

    ''' <summary>
    ''' Mapped field names are the actual fields presented when the query is done, meaning 
    ''' that we have [Payment Method Description] returned for us to use when doing the FetchListTestUnique().
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' LIST_SQL returns this column as [Payment Method Description]. GetMappedFieldNames
        ' converts the field name to that alias so it matches the fetched table's columns.
        Dim fieldNames() As String = {"PaymentMethodDescription"}
        fieldNames = GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

#Region "Fetch List Overrides"

    ''' <summary>
    ''' An ordering was not provided in the instantiated method so lets assign
    ''' a default ordering before calling the intantiated method.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments.</param>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        ' An empty ORDER BY is passed, so rows are not sorted here.
        Return FetchList(filterArgs, sqlOrderBy)

    End Function

    ''' <summary>
    ''' Return a list based upon filters given.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Returns all the fields required.
    ''' Valid filters are defined.</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced with a fresh FilterArguments, so a null filter lists every row the
        ' default filter allows.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments 'Return all rows
        End If

        Dim sqlSelect As String, sqlGroupBy As String, sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[PaymentMethod].PaymentMethodID AS [ID], " &
                                   "[dbo].[PaymentMethod].PaymentMethodDescription AS [Description], " &
                                   "[dbo].[PaymentMethod].DeletedDate AS [Deleted Date], " &
                                   "[dbo].[PaymentMethod].ConcurTimeStamp AS [Concur Time Stamp] " &
                            "FROM [dbo].[PaymentMethod] "
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        'Define the filter
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

    End Function

    ''' <summary>
    ''' This method should be used when we want to dictate the use of the filterArgs with a particular filter.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' No named fetches exist locally, so every fetchName throws SystemException.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' This method should be used for generic operations provided by a specialized business class.
    ''' </summary>
    ''' <param name="methodName">Method Name to be executed.</param>
    ''' <param name="szData">Data to be used for method.</param>
    ''' <param name="errmsg">Error message.</param>
    ''' <returns>Function call to this method.</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' No generic operations exist locally, so every methodName returns False with
                ' errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function

    ''' <summary>
    ''' This method should be used for generic operations provided by a specialized business class.
    ''' </summary>
    ''' <param name="fetchName">FetchName.</param>
    ''' <param name="dsData">DataSet to be used for fetch.</param>
    ''' <param name="errMsg">Error message.</param>
    ''' <returns>Function call to this method.</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Returns all the records in the database as a list of PaymentMethod class.
    ''' </summary>
    Public Function ListAsPaymentMethods() As List(Of PaymentMethod)
        ' Nothing is passed as the filter and handed to Data.CreateCommand unchanged.
        Return ListAsPaymentMethods(Nothing)
    End Function

    Private Function ListAsPaymentMethods(ByVal filterArgs As IFilterArguments) As List(Of PaymentMethod)
        Dim lists As List(Of PaymentMethod) = New List(Of PaymentMethod)
        Dim record As PaymentMethod

        Dim sql As String = "SELECT  PaymentMethodID, " & _
                                        "PaymentMethodDescription, " & _
                                        "DeletedDate, " & _
                                        "CreatedDateTime, " & _
                                        "ConcurTimeStamp " & _
                        "FROM [dbo].[PaymentMethod]"

        Dim orderBy As String = String.Empty

        Dim myDataTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In myDataTable.Rows
            record = New PaymentMethod(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dataRow)
            lists.Add(record)
        Next

        ' Unlike PaymentMethods(), this returns a List, which callers can modify.
        Return lists

    End Function

#Region " Classed Typed Business Object List Functions "

#Region " ListByDeletedDate "

    ''' <summary>
    ''' Returns the Payment Methods deleted on or after the given date.
    ''' </summary>
    Public Function PaymentMethodsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentMethod)
        Dim filterArgs As New FilterArguments
        ' Returns records whose DeletedDate is on or after the given date.
        filterArgs.DeletedDate(">=") = value
        Return PaymentMethods(filterArgs)

    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentMethodsByDeletedDate(ByVal value As Date) As List(Of PaymentMethod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentMethods(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function
#End Region


#End Region

#End Region

#End Region

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' A Common way to access the fieldnames on a table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PaymentMethodId name the same column, so either can be used in filters and
        ''' messages.
        ''' </summary>
        Public Const Id As String = "PaymentMethodID"
        Public Const PaymentMethodId As String = "PaymentMethodID"
        Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentMethodID, " & _
                                        "PaymentMethodDescription, " & _
                                        "DeletedDate, " & _
                                        "CreatedDateTime, " & _
                                        "ConcurTimeStamp " & _
                        "FROM [dbo].[PaymentMethod]"

        ''' <summary>
        ''' Returns an array of class field names
        ''' </summary>
        ''' <returns>Array of field names</returns>
        ''' <remarks>String array referencing the class field names.</remarks>
        Public Shared Function ToArray() As String()
            ' The order matches the columns built in mDataTableInit, and this array is used by
            ' GetFieldNames and InitDataRow.
            Return New String() _
                                 {"PaymentMethodID", _
                                     "PaymentMethodDescription", _
                                     DeletedDate, _
                                     CreatedDateTime, _
                                     ConcurTimeStamp}

        End Function

    End Class

    ''' <summary>
    ''' Enumerated indexes of the Payment Methods.
    ''' </summary>
    Public Enum PaymentMethodIndex As Integer
        Undefined = 0  'Note: Must be used as a psuedo index with value of zero
        Count = 1
        Kg = 2
        Unit = 3
        Tonnes = 4
        QuantityWeight = 5 ' value not given by any caller
        UnitPacking = 6 ' value not given by any caller
        PackrunPacking = 7 ' value not given by any caller
    End Enum

#End Region

#Region " Inner Class Filter Arguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Filter Parameters "

#Region " PaymentMethodId "

        ''' <summary>
        ''' Provides optional filter arguement PaymentMethodId.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                'return the current value assigned to the filter
                Return GetFilterValue(Of Integer)(PaymentMethod.TABLE_NAME, _
                                                  FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                'Sets the current filter value our string builder
                SetFilter(PaymentMethod.TABLE_NAME, _
                          FieldNames.Id, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PaymentMethodDescription "

        Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PaymentMethod.TABLE_NAME, _
                                                 PaymentMethod.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(PaymentMethod.TABLE_NAME, _
                          PaymentMethod.DISPLAY_FIELDNAME, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DeletedDate "

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PaymentMethod.TABLE_NAME, _
                                                   FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PaymentMethod.TABLE_NAME, _
                          FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

#Region " DeletedDate Range "

        ''' <summary>
        ''' Provides mechanism to filter records between two dates for field DeletedDate
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Sets the current filter with a BETWEEN range
            SetDateRange(PaymentMethod.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

        End Sub

#End Region

#End Region

#Region " CreatedDateTime "

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PaymentMethod.TABLE_NAME, _
                                                   FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PaymentMethod.TABLE_NAME, _
                          FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

#Region " CreatedDateTime Range "

        ''' <summary>
        ''' Provides mechanism to filter records between two dates for field CreateDateTime
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Sets the current filter with a BETWEEN range
            SetDateRange(PaymentMethod.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

        End Sub

#End Region

#End Region

#Region " ConcurTimeStamp "

        ''' <summary>
        ''' Provides optional filter arguement ConcurTimeStamp.
        ''' </summary>
        ''' <value>Timestamp.</value>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                'return the current value assigned to the filter
                Return GetFilterValue(Of [Byte]())(PaymentMethod.TABLE_NAME, _
                                          FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As [Byte])
                'Sets the current filter value our string builder
                SetFilter(PaymentMethod.TABLE_NAME, _
                          FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property


#End Region

#End Region

        ''' <summary>
        ''' Init the filter arguments
        ''' </summary>
        Public Sub New()
            ' Every new instance starts with this default DeletedDate parameter, including the
            ' empty ones created by the parameterless list and delete methods.
            AddDefaultDeletedDateParameter(PaymentMethod.TABLE_NAME,
                FieldNames.DeletedDate)

        End Sub

    End Class

#End Region

End Class
