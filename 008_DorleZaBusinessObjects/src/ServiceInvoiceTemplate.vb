Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces.ValidationExtension
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports System.Collections.Generic
Imports System.Text
Imports System.Reflection
Imports System.Data.Common


''' <summary>
''' ServiceInvoiceTemplate object for project 'DorleZa'.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> Public Class ServiceInvoiceTemplate
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceTemplateDescription"
    Public Const ClassNameToText As String = "Service Invoice Template"
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceTemplate]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' The aliases become the column captions of the DataTable returned by ListAsDataTable. The id
    ''' keeps its column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode As [Service Invoice Template Code], ServiceInvoiceTemplateDescription As [Service Invoice Template Description] FROM [dbo].[ServiceInvoiceTemplate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceTemplateDescription"

#Region "Class Properties"
    Public Sub New
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'specific class constructor requirements......
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Record Data Access Functions"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Used in FilterExpression class.
    ''' The FilterExpression class is used to build up 'only records I have permission to see' requirements, amongst other things.
    ''' This function can be used to control how filtering works, such as substituting numerical Id fields for their textual equivalents.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Each filterable property maps to its column name. A new property needs a Case here, or
        ' filter expressions using it throw NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "ServiceInvoiceTemplateId"
            Case "ServiceInvoiceTemplateCode"
                Return "ServiceInvoiceTemplateCode"
            Case FieldNames.ServiceInvoiceTemplateDescription
                Return FieldNames.ServiceInvoiceTemplateDescription
            Case "PaymentTermsId"
                Return "PaymentTermsId"
            Case "Comment"
                Return "Comment"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ServiceInvoiceTypeId"
                Return "ServiceInvoiceTypeId"
            Case "ReportName"
                Return "ReportName"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Used by GetChildFormInstance to deny or grant access to the form.  Return false to bypass security access and to deny all generic access.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a single string representing all fields which uniquely identifies this specific record.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim result As New StringBuilder
            If result.Length > 0 Then
                result.Append(", ")
            End If
            result.Append(ServiceInvoiceTemplateCode)
            Return result.ToString
        End Get
    End Property

    ''' <summary>
    ''' Holds the name of the DataBase Field that names can be searched for in FetchFindMember
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ServiceInvoiceTemplateCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ServiceInvoiceTemplateId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ServiceInvoiceTemplateId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Holds the name of the database table.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Table Column Properties and Methods"

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            'Return the unique idenitifer for the object.
            If IsDBNull(mDataRow(FieldNames.ServiceInvoiceTemplateId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ServiceInvoiceTemplateId)
            End If
        End Get
        Set(ByVal value As Object)
            'Set the Property to the passed value.
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                mDataRow(FieldNames.ServiceInvoiceTemplateId) = value
            Else
                mDataRow(FieldNames.ServiceInvoiceTemplateId) = DBNull.Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Key field description:.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code")> _
    <Required(ErrorMessage:="Code is required")> _
    <StringLength(10)> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceTemplateCode)> _
    Public Property ServiceInvoiceTemplateCode() As String
        Get
            Return CType(mDataRow(FieldNames.ServiceInvoiceTemplateCode), String)
        End Get
        Set(ByVal value As String)
            ' VB Trim returns an empty string for Nothing, so the column never holds Nothing
            ' through this setter. The StringLength(10) limit applies to the trimmed text.
            mDataRow(FieldNames.ServiceInvoiceTemplateCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' ServiceInvoiceTemplateDescription field description:.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description")> _
    <Required(ErrorMessage:="Description is required")> _
    <StringLength(50)> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceTemplateDescription)> _
    Public Property ServiceInvoiceTemplateDescription() As String
        Get
            Return CType(mDataRow(FieldNames.ServiceInvoiceTemplateDescription), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ServiceInvoiceTemplateDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' PaymentTerms Id field/propery to hold the raw value if an item is selected in the list.
    ''' </summary>
    <System.ComponentModel.DisplayName("Payment Terms")> _
    <Required(ErrorMessage:="Payment Terms is required")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.PaymentTermsId)> _
    <UIHint("DDLPaymentTermss")> _
    <RadListFilter(True, 0)> _
    Public Property PaymentTermsId() As Integer
        Get
            Return CType(mDataRow(FieldNames.PaymentTermsId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PaymentTermsId) = Value
        End Set
    End Property

    ''' <summary>
    ''' All business objects that represent a Database table include this property.  Making the connection between tables rather a simple task.
    ''' </summary>
    Private _paymentTerms As PaymentTerms
    Public ReadOnly Property PaymentTerms() As PaymentTerms
        Get
            If _paymentTerms Is Nothing Then
                _paymentTerms = New PaymentTerms(mSysArgs, mDbTransaction)
                _paymentTerms.AddNew()
            End If
            With _paymentTerms
                ' The related record is cached and reopened only when the foreign key no longer
                ' matches the cached id. A key of -1, the column default, gives an empty new
                ' record instead of a database read.
                If CType(.ID, Integer) <> PaymentTermsId Then
                    If PaymentTermsId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentTermsId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next access starts
                            ' again from a fresh instance.
                            _paymentTerms = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentTerms
        End Get
    End Property

    ''' <summary>
    ''' Used to set the selected property of the DataRow directly.
    ''' Most often set via the Reflection.PropertySet function.
    ''' </summary>
    <System.ComponentModel.DisplayName("Comment")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Comment)> _
    <DataType(DataType.MultilineText)> _
    Public Property Comment() As String
        Get
            Return CType(mDataRow(FieldNames.Comment), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.Comment) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' All business objects that represent a Database table include this property.  This indicates which records should be displayed and which should be hidden from the user.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            If value = System.DateTime.MinValue Then
                ' DateTime.MinValue and Constants.EmptyDateValue both mean not deleted. They are
                ' stored as the one value, so comparisons elsewhere need only check
                ' EmptyDateValue.
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the date on every set, so the two cannot disagree.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' This field is automatically populated when the record is added to the database.  It represents the time when the record was created.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' DBNull reads as DateTime.MinValue, because the column has no default value.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return System.DateTime.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' All business objects that represent a Database table include this property.  This represents the ConcurrencyId which allows us to determine if a record with the same key
    ''' but with a higher Concurrency Id has been added to the database since we opened it for editing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. A record that has never been saved has no timestamp.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' ServiceInvoiceType Id field/propery to hold the raw value if an item is selected in the list.
    ''' </summary>
    <System.ComponentModel.DisplayName("Service Invoice Type")> _
    <Required(ErrorMessage:="Service Invoice Type is required")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceTypeId)> _
    <UIHint("DDLServiceInvoiceTypes")> _
    <RadListFilter(True, 0)> _
    Public Property ServiceInvoiceTypeId() As Integer
        Get
            Return CType(mDataRow(FieldNames.ServiceInvoiceTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ServiceInvoiceTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' All business objects that represent a Database table include this property.  Making the connection between tables rather a simple task.
    ''' </summary>
    Private _serviceInvoiceType As ServiceInvoiceType
    Public ReadOnly Property ServiceInvoiceType() As ServiceInvoiceType
        Get
            If _serviceInvoiceType Is Nothing Then
                _serviceInvoiceType = New ServiceInvoiceType(mSysArgs, mDbTransaction)
                _serviceInvoiceType.AddNew()
            End If
            With _serviceInvoiceType
                ' This follows the same caching rule as PaymentTerms: a reopen happens only when
                ' the id changes, and -1 gives an empty new record.
                If CType(.ID, Integer) <> ServiceInvoiceTypeId Then
                    If ServiceInvoiceTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ServiceInvoiceTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _serviceInvoiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _serviceInvoiceType
        End Get
    End Property

    ''' <summary>
    ''' Used to set the selected property of the DataRow directly.
    ''' Most often set via the Reflection.PropertySet function.
    ''' </summary>
    <System.ComponentModel.DisplayName("Report Name")> _
    <StringLength(50)> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ReportName)> _
    Public Property ReportName() As String
        Get
            Return CType(mDataRow(FieldNames.ReportName), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ReportName) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoice objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public ReadOnly Property ServiceInvoices() As List(Of ServiceInvoice)
        Get
            ' A new ServiceInvoice is built on every read. Nothing is cached, so each access runs
            ' a query. CreatedDateTime is passed as the date bound.
            With New ServiceInvoice(mSysArgs, mDbTransaction)
                Return .ListAsServiceInvoicesByServiceInvoiceTemplateId(ID, CreatedDateTime)
            End With
        End Get
    End Property


    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplateDefault objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplateDefaults() As List(Of ServiceInvoiceTemplateDefault)
        Get
            ' A new query runs on every read. CreatedDateTime is passed as the date bound, as for
            ' ServiceInvoices.
            With New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
                Return .ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTemplateId(ID, CreatedDateTime)
            End With
        End Get
    End Property

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId takes the loaded id, so a later update locates this row.
            OldId = ID
            ' A dictionary without an id leaves the column at its default of 0, so the record
            ' saves as an insert.
            mbIsNew = (CInt(mDataRow(FieldNames.ServiceInvoiceTemplateId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        Dim column As DataColumn
        With mDataTable
            column = New DataColumn(FieldNames.ServiceInvoiceTemplateId, GetType(Integer))
            ' An id of 0 marks an unsaved row. OpenRecord refuses 0, and RecordData treats 0 as
            ' new.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ServiceInvoiceTemplateCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ServiceInvoiceTemplateDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PaymentTermsId, GetType(Integer))
            ' A default of -1 means no payment terms chosen. The PaymentTerms property and the
            ' combo filter that hides id -1 rely on this value.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.Comment, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' The empty date is the not-deleted marker that DeletedDate and RecordData compare
            ' against.
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            ' This column has no default, so it stays DBNull until AddNew or a load fills it.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ServiceInvoiceTypeId, GetType(Integer))
            ' A default of -1 means no invoice type chosen, as with PaymentTermsId.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ReportName, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
        End With
    End Sub

#End Region

#Region "Base Class Public Overrideable Function Implementations"

    ''' <summary>
    ''' Used to indicate that the creation of a new record has been started.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This uses the client clock and is only a local value, since the INSERT does not write
        ' this column.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' An empty date marks the new record as not deleted. DeletedDate and RecordIsDeleted must
        ' agree.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' The loaded values are kept, but the id and OldId go back to 0, so the next save inserts a
    ''' copy. The old ConcurTimeStamp is not sent, because insert parameters treat it as output
    ''' only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ServiceInvoiceTemplateId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull gives False without a query. Any other value must convert to Integer, or CType
        ' throws.
        If IsDBNull(value) Then Return False
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initialized the DataRow so that all fields are set to their default values.
    ''' Optionally have to give the new row to populate and a new row source to load defaults from.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row with the column defaults from mDataTableInit. Each
        ' call builds a new instance.
        Dim tempRecord As DataRow = (New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, tempRecord, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Returns a single Integer value which represents the record matching the specifed Code.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Public Overrides ReadOnly function which holds an array which contains a list of the fieldnames/columns found in the database for the specified table.
    ''' This array is used by the InitDataRow function and also the ListAsDataView function so that we can retrieve DataSets with the exact same structure
    ''' as the DataRows.
    ''' An array of the fieldnames contained with this record.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Attempts to open the record for the object with the unique required by accessing the database.
    ''' If successful, a private dataview/datatable/datarow is populated in preperation for data access
    ''' </summary>
    ''' <param name="value">ServiceInvoiceTemplateId</param>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' In VB, CInt(Nothing) is 0, so Nothing is also refused here without a database query.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Open the record which either have a Unique Key constraint applied to them.
    ''' </summary>
    ''' <param name="filterArgs">ServiceInvoiceTemplateCode</param>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByServiceInvoiceTemplateCode(ByVal serviceInvoiceTemplateCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceTemplateCode("=") = serviceInvoiceTemplateCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForServiceInvoiceTemplateCode(ByVal serviceInvoiceTemplateCode As String) As Boolean
        'Used buy combo box with AllowUserToAddNewItem enabled.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceTemplateCode("=") = serviceInvoiceTemplateCode
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Saves the currently open record.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Saves the currently open record.
    ''' This is a private function called by the SaveRecord function above.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim method As IMethodResult = New MethodResult
        Dim objectEvent As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            objectEvent = IObjectEvents.zalbeRexAction.Add
        Else
            objectEvent = IObjectEvents.zalbeRexAction.Edit
        End If

        ' SmartClient and Celsius clients hand the whole save to DalvaVanProvider. None of the
        ' local validation, SQL or audit below runs for them, and any failure is reported as
        ' ValidationError with the provider's message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                Dim result As New MethodResult
                ' Any provider failure is reported as ValidationError, with the provider's text in
                ' ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objectEvent, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return result
        End Select

        ' Reset on every save, so only the zero-row result below leaves it True.
        ReOpenRequired = False

        'Find out if the object is valid to save.
        Dim errMsgs As List(Of IValidateRecordResult) = ValidateRecord()

        'Validate the record using information in the database.
        ValidateRecordUsingDatabase(errMsgs)

        'Return if errors exist and exit the method
        If errMsgs.Count > 0 Then
            Return New MethodResult(errMsgs)
        End If

        'Exit Function if no changes are detected
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        'save the record creating the db command using parameters..
        Try
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            'Execute The Command
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DataHasBeenModified)
            End If

            If mbIsNew Then
                'if the record added ok then get the unique identify for the record using the parameter value.. 
                mDataRow(FieldNames.ServiceInvoiceTemplateId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            End If
            'reset the concurrency id column value top that of the parameters returned from the db.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
            End If
            SaveRecordAudit(objectEvent)

            'save changes and set new record flag to false in case we carry on working with this record.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(objectEvent, ID)
            End If
            ' After this, the next save targets the saved id with an UPDATE instead of inserting
            ' again.
            OldId = ID
            mbIsNew = False

            method.Result = IMethodResult.MethodResultStatus.Success
        Catch exMain As Exception
            method = New MethodResult("Error Saving Service Invoice Template", exMain)
        End Try

        Return method
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return result
        End Select

        Dim parentKey As Integer = CType(parentId, Integer)
        Dim result2 As IMethodResult

        'Handle the situation where checked elements needed to be added
        Dim filterArgs As New FilterArguments
        With filterArgs
            For counter As Integer = 0 To checkedValues.Length - 1
                Dim currentKey As Integer = CType(checkedValues(counter), Integer)
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    result2 = SaveRecord(False)
                    If result2.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result2
                    End If
                End If
            Next

            'Handle the situation where unchecked elements needed to be deleted
            For counter As Integer = 0 To unCheckedValues.Length - 1
                Dim currentKey As Integer = CType(unCheckedValues(counter), Integer)
                .ClearFilterParameters()
                .Id("=") = currentKey
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    result2 = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result2.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result2
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            'first get the correct command to use.
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'first get the correct command to use.
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        'add parameter data for the command.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sSql As New StringBuilder

        ' Id, CreatedDateTime and ConcurTimeStamp are not in this column list. The id and
        ' timestamp come back from the database, and the CreatedDateTime set in AddNew is not
        ' written.
        sSql.Append("INSERT INTO [dbo].[ServiceInvoiceTemplate](")
        sSql.Append(FieldNames.ServiceInvoiceTemplateCode)
        sSql.Append(", " & FieldNames.ServiceInvoiceTemplateDescription)
        sSql.Append(", " & FieldNames.PaymentTermsId)
        sSql.Append(", " & FieldNames.Comment)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(", " & FieldNames.ServiceInvoiceTypeId)
        sSql.Append(", " & FieldNames.ReportName)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & FieldNames.ServiceInvoiceTemplateCode)
        sSql.Append(", @" & FieldNames.ServiceInvoiceTemplateDescription)
        sSql.Append(", @" & FieldNames.PaymentTermsId)
        sSql.Append(", @" & FieldNames.Comment)
        sSql.Append(", @" & FieldNames.DeletedDate)
        sSql.Append(", @" & FieldNames.ServiceInvoiceTypeId)
        sSql.Append(", @" & FieldNames.ReportName)

        ' After the insert, SCOPE_IDENTITY() returns the identity created by this statement in
        ' this scope, so identities created by triggers or by other sessions cannot be returned as
        ' ReturnId. The same SELECT reads back the ConcurTimeStamp the database gave the new row,
        ' because the next UPDATE must match that value in its WHERE clause.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplate] WHERE ServiceInvoiceTemplateId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[ServiceInvoiceTemplate] SET ")
        'Get the list of columns to update.
        sSql.Append(SaveRecordUpdateSQLGet)
        ' The WHERE clause matches both the id and the timestamp that were loaded. If another user
        ' has saved the row since then, the timestamp differs and no row is updated, and
        ' SaveRecord reports that zero-row result as DataHasBeenModified.
        sSql.Append(" WHERE " & FieldNames.ServiceInvoiceTemplateId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' This reads back the timestamp the database has just written, so this instance can save
        ' again without reopening the record. ReturnId gets the same id for updates, so both
        ' command types fill the same output parameters.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplate] WHERE ServiceInvoiceTemplateId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        ' The row is found by OldId, the id the record was opened or last saved with, and not by
        ' the current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        'add all parameters.
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTemplateCode", DbType.String, ServiceInvoiceTemplateCode)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTemplateDescription", DbType.String, ServiceInvoiceTemplateDescription)
        myDb.AddInParameter(myDbCommand, "PaymentTermsId", DbType.Int32, PaymentTermsId)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTypeId", DbType.Int32, ServiceInvoiceTypeId)
        myDb.AddInParameter(myDbCommand, "ReportName", DbType.String, ReportName)

        'this next paramter is the concurrency field used to ensure that another user has not modified the record before us.
        Dim param As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = System.Data.ParameterDirection.Output
        Else
            param.Direction = System.Data.ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        'return the unique identifier for this new record.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ServiceInvoiceTemplateCode) Then
            result.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTemplateCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ServiceInvoiceTemplateDescription) Then
            result.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTemplateDescription, "Description must be specified."))
        End If
        If PaymentTermsId = 0 Then
            result.Add(New ValidateRecordResult(FieldNames.PaymentTermsId, "Payment Terms must be specified."))
        End If
        If ServiceInvoiceTypeId = 0 Then
            result.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTypeId, "Service Invoice Type must be specified."))
        End If

        Return result
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceTemplateCode("=") = ServiceInvoiceTemplateCode
            ' Excluding the record's own id stops an edit from clashing with itself. A new record
            ' has ID 0, so it is compared against every row.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTemplateCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' This check uses OldId and the loaded timestamp. Together with the duplicate check, its
        ' error is added to the same list as the field checks, so every problem is returned in one
        ' result.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Not bothered if the table does not have a Concurrency Id ....
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) compares against a boxed Integer, so only an Integer zero is turned away here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceTemplateId has not been specified.")
        End If
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return result
        End Select

        Try
            'Open the database record for the class instance to be deleted
            result = OpenRecord(value)
            ' This check runs right after the open. When DeletedDate is earlier than the server
            ' date and EnforceDelete is off, the method returns success without running the
            ' delete, the audit or the broadcast.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'Determine if ok to delete class instance
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            'Recursively delete class dependencies
            'Dependent class children must be deleted before this class record is deleted (hence 'recursively')
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs) 'Create a delete statement
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
            End With

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            ' A matching SqlException is shown with the foreign-key message from CoreApplication.
            ' Any other exception gets the generic delete message with the raw text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Service Invoice Template' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The status starts as SystemError, so any path that does not set Success reports a
        ' failure.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.SystemError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                ' The provider reports errors and warnings through the message fields, and any
                ' failure is given as SystemError.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return result
        End Select

        Dim deleteMsg As String
        deleteMsg = ClassNameAsWords

        Dim serviceInvoice As New ServiceInvoice(mSysArgs, mDbTransaction)
        ' Passing Now as the date follows the pattern of this class's own ...By methods, which
        ' filter DeletedDate >= that date.
        Dim serviceInvoiceCount As Integer = serviceInvoice.RecordCountByServiceInvoiceTemplateId(value, System.DateTime.Now)
        If serviceInvoiceCount > 0 Then
            result.ErrorMessage &= deleteMsg & " is currently assigned to " & serviceInvoiceCount & " " & serviceInvoice.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim serviceInvoiceTemplateDefault As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        Dim serviceInvoiceTemplateDefaultCount As Integer = serviceInvoiceTemplateDefault.RecordCountByServiceInvoiceTemplateId(value, System.DateTime.Now)
        If serviceInvoiceTemplateDefaultCount > 0 Then
            result.ErrorMessage &= deleteMsg & " is currently assigned to " & serviceInvoiceTemplateDefaultCount & " " & serviceInvoiceTemplateDefault.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim serviceInvoiceTemplateLine As New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
        Dim serviceInvoiceTemplateLineCount As Integer = serviceInvoiceTemplateLine.RecordCountByServiceInvoiceTemplateId(value, System.DateTime.Now)
        If serviceInvoiceTemplateLineCount > 0 Then
            result.ErrorMessage &= deleteMsg & " is currently assigned to " & serviceInvoiceTemplateLineCount & " " & serviceInvoiceTemplateLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Messages are gathered from all three checks before this point, so the user sees every
        ' blocker at once. Errors block even when ignoreWarnings is True. Warnings block only when
        ' it is False.
        If Len(result.ErrorMessage) > 0 Then
            ' You cannot delete a Service Invoice Template if it has one or more child records
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance is passed to the base method, and this one is not used for the per-id
        ' deletes.
        Return DeleteRecordsByIds(New ServiceInvoiceTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        'Don't need to create a where stament here.. leave that for the DeleteDirty procedure...
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Nothing is deleted here. DeleteRecordOK already refuses the delete while any
            ' invoice, default or template line still refers to this template.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Template", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' The default parameters are cleared only under EnforceDelete. Otherwise the constructor's
        ' DeletedDate parameter stays alongside the key filter.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByPaymentTermsId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' This is used to delete every template that refers to the given payment terms. It passes
        ' through DeleteRecordsByFilterArguments, so the usual checks and broadcasts apply.
        filterArgs.PaymentTermsId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByServiceInvoiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        'Firstly: Reactivate the parent node.
        Dim serviceInvoiceTemplate As New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = serviceInvoiceTemplate.OpenRecord(value)
        Dim originalDeletedDate As DateTime
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The date is read before it is cleared on the next line, and it is moved back one minute.
        ' The child lists use it as a lower bound on DeletedDate, so children deleted in the same
        ' cascade are picked up even if their stamp is a little earlier. Example: parent deleted
        ' at 10:15:30 gives a bound of 10:14:30, so a child deleted at 10:15:29 is included.
        originalDeletedDate = serviceInvoiceTemplate.DeletedDate.AddMinutes(-1)
        serviceInvoiceTemplate.DeletedDate = Constants.EmptyDateValue
        ' The parent is saved before any child is reactivated. If this save fails, the exception
        ' leaves every child untouched.
        result = serviceInvoiceTemplate.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        'Then Reactivate all child records.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'Reactivate ServiceInvoiceTemplate children.

        Dim serviceInvoices As New ServiceInvoice(mSysArgs, mDbTransaction)
        ' Each dependant is reactivated through its own ReActivateRecord, which also reaches that
        ' record's dependants.
        Dim serviceInvoicesList As List(Of ServiceInvoice) = serviceInvoices.ListAsServiceInvoicesByServiceInvoiceTemplateId(value, originalDeletedDate)
        For Each thisServiceInvoice As ServiceInvoice In serviceInvoicesList
            thisServiceInvoice.ReActivateRecord(thisServiceInvoice.ID)
        Next

        Dim serviceInvoiceTemplateDefaults As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        Dim serviceInvoiceTemplateDefaultsList As List(Of ServiceInvoiceTemplateDefault) = serviceInvoiceTemplateDefaults.ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTemplateId(value, originalDeletedDate)
        For Each thisServiceInvoiceTemplateDefault As ServiceInvoiceTemplateDefault In serviceInvoiceTemplateDefaultsList
            thisServiceInvoiceTemplateDefault.ReActivateRecord(thisServiceInvoiceTemplateDefault.ID)
        Next

        Dim serviceInvoiceTemplateLines As New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
        Dim serviceInvoiceTemplateLinesList As List(Of ServiceInvoiceTemplateLine) = serviceInvoiceTemplateLines.ListAsServiceInvoiceTemplateLinesByServiceInvoiceTemplateId(value, originalDeletedDate)
        For Each thisServiceInvoiceTemplateLine As ServiceInvoiceTemplateLine In serviceInvoiceTemplateLinesList
            thisServiceInvoiceTemplateLine.ReActivateRecord(thisServiceInvoiceTemplateLine.ID)
        Next
    End Sub

    Public Function ServiceInvoiceTemplates() As IQueryable(Of ServiceInvoiceTemplate)
        ' A new FilterArguments carries the default DeletedDate parameter from its constructor.
        Return ServiceInvoiceTemplates(New FilterArguments)
    End Function

    Private Function ServiceInvoiceTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceTemplate)
        'This function returns a Generic List of ServiceInvoiceTemplates objects
        Dim list As New List(Of ServiceInvoiceTemplate)
        Dim dt As DataTable
        Dim objServiceInvoiceTemplate As ServiceInvoiceTemplate

        Dim sSql As String = "SELECT  ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, PaymentTermsId, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceTypeId, ReportName FROM [dbo].[ServiceInvoiceTemplate]"
        Dim orderBy As String = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            objServiceInvoiceTemplate = New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
            objServiceInvoiceTemplate.OpenRecordByDataRow(dr)
            list.Add(objServiceInvoiceTemplate)
        Next

        ' The whole filtered table is loaded first. The IQueryable wraps an in-memory array, so
        ' later query operators run in memory and never reach SQL.
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                ' These clients get the list from DalvaVanProvider, and the SQL below is never used
                ' for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only the default variant is defined. Any other OptionalStringArgument throws, so new
        ' variants need a Case here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause comes from filterArgs, so the default DeletedDate parameter applies
        ' unless a caller cleared it.
        whereSql = CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, whereSql, orderBy, groupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''''''''''''''''''''''''''''''''''''''
    'DataBound/Parented Combo Functions...
    ''''''''''''''''''''''''''''''''''''''

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                sSql = "SELECT  [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId As [ID], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateCode AS [Code] FROM [dbo].[ServiceInvoiceTemplate]"
                orderBy = " ORDER BY [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateCode ASC"
                sSql = "SELECT  [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId As [ID], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateCode AS [Code], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Description] FROM [dbo].[ServiceInvoiceTemplate]"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                'Don't show the default value in the list for this specialised combo control..
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, whereSql, orderBy, groupBy)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim columns As String()
        ' Uniqueness within a DataTable is checked on the code alone, the same column the database
        ' duplicate check uses.
        columns = {"ServiceInvoiceTemplateCode"}
        columns = GetMappedFieldNames(columns)
        Return IsRecordUniqueInDataTable(datTable, row, columns)
    End Function

    ''' <summary>
    ''' Creates a command object to fetch all 'Fetch List Records' based on the runtime parameters in the filterArray.
    ''' This function was added to encapsulate all logic used top fetch a 'Fetch List' set of records in a single routine.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sSql As String = String.Empty
        Return FetchList(filterArgs, sSql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sSql As String
        Dim groupBy As String
        Dim whereSql As String

        ' The null guard must come before OptionalStringArgument is read.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so a template whose PaymentTermsId or ServiceInvoiceTypeId
                ' has no matching row is left out of this list.
                sSql = "SELECT [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId AS [ID], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateCode AS [Code], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Description], [dbo].[PaymentTerms].PaymentTermsId, [dbo].[PaymentTerms].PaymentTermsText AS [Payment Terms], [dbo].[ServiceInvoiceTemplate].Comment AS [Comment], [dbo].[ServiceInvoiceTemplate].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceTemplate].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId, [dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Service Invoice Type], [dbo].[ServiceInvoiceTemplate].ReportName AS [Report Name] FROM [dbo].[ServiceInvoiceTemplate]  INNER JOIN dbo.[PaymentTerms] ON [dbo].[ServiceInvoiceTemplate].[PaymentTermsId] = dbo.[PaymentTerms].[PaymentTermsId] INNER JOIN dbo.[ServiceInvoiceType] ON [dbo].[ServiceInvoiceTemplate].[ServiceInvoiceTypeId] = dbo.[ServiceInvoiceType].[ServiceInvoiceTypeId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, whereSql, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Implementation of the 'generic' PerformGenericFetch method.
    ''' This Public Overrides is guaranteed to always be called for current datalayer classes if PerformGenericFetch method is called.
    ''' Note: Only required if you intend to override PerformGenericFetch.
    ''' </summary>
    ''' <param name="fetchName">The fetch name.</param>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>The requested data.</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        'Add code here to perform the method requested by the client.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                'Example: Under the Celsius-App create a separate .vb file under 'DataAccess' directory which contains a partial ServiceInvoiceTemplate class.
                '         Within this file insert an override method of the signature above but with the extra CmdCode in the select case such as shown below...
                '           Case CmdCode....
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function


    ''' <summary>
    ''' Implementation of the 'generic' PerformGenericOperation method.
    ''' This Public Overrides is guaranteed to always be called for current datalayer classes if PerformGenericOperation method is called.
    ''' </summary>
    ''' <param name="methodName">The method name.</param>
    ''' <param name="szData">The serialized data string (if required).</param>
    ''' <returns>Whether or not it was successfull</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        'Add code here to perform the method requested by the client.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                'Example: Under the Celsius-App create a separate .vb file under 'DataAccess' directory which contains a partial ServiceInvoiceTemplate class.
                '         Within this file insert an override method of the signature aboveP but with the extra CmdCode in the select case such as shown below...
                '           Case CmdCode....
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        'Add code here to perform the method requested by the client.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.Celsius
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                'Example: Under the Celsius-App create a separate .vb file under 'DataAccess' directory which contains a partial ServiceInvoiceTemplate class.
                '         Within this file insert an override method of the signature aboveP but with the extra CmdCode in the select case such as shown below...
                '           Case CmdCode....
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


#End Region

#Region "List Functions"

    ''' <summary>
    ''' Returns a Generic List of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' </summary>
    ''' <returns>List(Of ServiceInvoiceTemplate)</returns>
    Public Function ListAsServiceInvoiceTemplates() As List(Of ServiceInvoiceTemplate)
        ' This passes Nothing instead of a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is never added.
        Return ListAsServiceInvoiceTemplates(Nothing)
    End Function
    ''' <summary>
    ''' Returns a Generic List of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' </summary>
    ''' <returns>List(Of ServiceInvoiceTemplate)</returns>
    Private Function ListAsServiceInvoiceTemplates(ByVal filterArgs As IFilterArguments) As List(Of ServiceInvoiceTemplate)
        Dim list As New List(Of ServiceInvoiceTemplate)

        Dim dt As DataTable
        Dim obj As ServiceInvoiceTemplate

        Dim sSql As String = "SELECT  ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, PaymentTermsId, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceTypeId, ReportName FROM [dbo].[ServiceInvoiceTemplate]"
        Dim orderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            obj = New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            list.Add(obj)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ServiceInvoiceTemplatesByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        ' Only records whose DeletedDate is on or after the given date are returned. For example,
        ' passing Now excludes records deleted before now.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ServiceInvoiceTemplates(filterArgs)
    End Function
    ''' <summary>
    ''' Return a DataTable containing data from the ServiceInvoiceTemplate table for fields specified in GetFieldNames() function.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ListAsServiceInvoiceTemplatesByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return ListAsServiceInvoiceTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ServiceInvoiceTemplatesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        ' The same rule applies: rows deleted before the given date are excluded.
        filterArgs.DeletedDate(">=") = value
        Return ServiceInvoiceTemplates(filterArgs)
    End Function
    ''' <summary>
    ''' Return a DataTable containing data from the ServiceInvoiceTemplate table for fields specified in GetFieldNames() function.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ListAsServiceInvoiceTemplatesByDeletedDate(ByVal value As DateTime) As List(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsServiceInvoiceTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ServiceInvoiceTemplatesByServiceInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return ServiceInvoiceTemplates(filterArgs)
    End Function
    ''' <summary>
    ''' Return a DataTable containing data from the ServiceInvoiceTemplate table for fields specified in GetFieldNames() function.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function ListAsDataTableByServiceInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a strongly-typed list of ServiceInvoiceTemplate objects matching the specified criteria.
    ''' Such a methodis known as a 'convenience method' since it replaces the functionality provided by the
    ''' List method but does provide the convenience of returning a strongly-typed result.
    ''' </summary>
    Public Function ListAsServiceInvoiceTemplatesByServiceInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ServiceInvoiceTemplate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return ListAsServiceInvoiceTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByServiceInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the number of records which contain the ServiceInvoiceTemplateId matching the specified criteria.
    ''' </summary>
    Public Function RecordCountByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Returns the number of records which contain the ServiceInvoiceTemplateId matching the specified criteria.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Returns the number of records which contain the ServiceInvoiceTemplateId matching the specified criteria.
    ''' </summary>
    Public Function RecordCountByServiceInvoiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "FilterArguments Class"

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with a default DeletedDate parameter. Methods here
            ' that call ClearFilterParameters first remove it before adding their own filters.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#Region "Filter Parameter Properties"

        Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads back as 0, an empty string or DateTime.MinValue, depending
                ' on its type.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceTemplateId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property ServiceInvoiceTemplateCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ServiceInvoiceTemplateCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Property ServiceInvoiceTemplateDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ServiceInvoiceTemplateDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Property PaymentTermsId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentTermsId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property Comment(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.String, value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Property ServiceInvoiceTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property ReportName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReportName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReportName, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#End Region

#Region "FieldNames Class"

    Public Class FieldNames
        ''' <summary>
        ''' Id and ServiceInvoiceTemplateId name the same column.
        ''' </summary>
        Public Const Id = "ServiceInvoiceTemplateId"
        Public Const ServiceInvoiceTemplateId = "ServiceInvoiceTemplateId"
        Public Const ServiceInvoiceTemplateCode = "ServiceInvoiceTemplateCode"
        Public Const ServiceInvoiceTemplateDescription = "ServiceInvoiceTemplateDescription"
        Public Const PaymentTermsId = "PaymentTermsId"
        Public Const Comment = "Comment"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const ServiceInvoiceTypeId = "ServiceInvoiceTypeId"
        Public Const ReportName = "ReportName"
        ''' <summary>
        ''' This SELECT, ToArray, mDataTableInit and the SELECTs in ServiceInvoiceTemplates and
        ''' ListAsServiceInvoiceTemplates all list the same ten columns. A new column must be added
        ''' to each of them.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, PaymentTermsId, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceTypeId, ReportName FROM [dbo].[ServiceInvoiceTemplate]"

        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames use this order, so it must match the columns built in
            ' mDataTableInit.
            Return {FieldNames.ServiceInvoiceTemplateId, FieldNames.ServiceInvoiceTemplateCode, FieldNames.ServiceInvoiceTemplateDescription, FieldNames.PaymentTermsId, FieldNames.Comment, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.ServiceInvoiceTypeId, FieldNames.ReportName}
        End Function
    End Class

#End Region

#Region "Child classes"
    Public ReadOnly Property ServiceInvoiceTemplateLines() As List(Of ServiceInvoiceTemplateLine)
        Get
            ' A new query runs on every read. Now is the date bound here, while the other two
            ' child lists use CreatedDateTime.
            With New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
                Return .ListAsServiceInvoiceTemplateLinesByServiceInvoiceTemplateId(ID, Now())
            End With
        End Get
    End Property

#End Region

End Class
