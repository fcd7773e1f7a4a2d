Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Public Class CustomerPackagingMaterialSummary
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "CustomerID"
    Public Const ClassNameToText As String = "Customer Packaging Material Summary"

    Public Const TABLE_NAME = "[dbo].[CustomerPackagingMaterialSummary]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerID"
    Private Const LIST_SQL As String = "SELECT CustomerPackagingMaterialSummaryId, CustomerID As [Customer], PackagingMaterialId As [PackagingMaterialId], Quantity As [Quantity]   FROM [dbo].[CustomerPackagingMaterialSummary]"

#Region " Object Factories "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column name for filter expressions. Names not listed throw
    ''' NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) _
            As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "PackagingMaterialId"
                Return FieldNames.PackagingMaterialId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & _
                    m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#Region " Properties "

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Only CustomerId goes into the text, so two summaries for the same customer and
            ' different materials show the same description, e.g. "17" for both.
            Dim description As New Text.StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(Me.CustomerId.ToString)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region " Fields "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' Assigning to the property name inside Get sets its return value, so a DBNull id
            ' reads as 0, the same value a new record has.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                ID = 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property


    <DisplayName("Customer")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)> _
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")> _
    <ComponentModel.DataAnnotations.UIHint("DDLCustomers")> _
    <RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            ' CustomerId is stored under DISPLAY_FIELDNAME, the same string as
            ' FieldNames.CustomerId. The row column, the @CustomerID parameter and the find and
            ' display members all change together if that constant changes.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Private _customer As Customer
    Public ReadOnly Property Customer() As Customer
        Get
            If (_customer Is Nothing) Then
                ' It is built with this object's mSysArgs and transaction, so the lookup reads
                ' inside the same transaction.
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                ' The cached Customer is reopened whenever CustomerId no longer equals its ID, so
                ' changing CustomerId and reading Customer again loads the new one. -1 is the
                ' column default for a row with no customer chosen, and it yields a blank new
                ' Customer instead of a lookup.
                If CInt(.ID) <> Me.CustomerId Then
                    If Me.CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read retries the
                            ' open rather than returning the object that failed to load.
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _customer
        End Get
    End Property

    <DisplayName("Packaging Material")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId)> _
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required")> _
    <ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterials")> _
    <RadListFilter(True, 0)> _
    Public Property PackagingMaterialId() As Integer
        Get
            Return CType(mDataRow(FieldNames.PackagingMaterialId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PackagingMaterialId) = Value
        End Set
    End Property

    Private _packagingMaterial As PackagingMaterial
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If (_packagingMaterial Is Nothing) Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                ' Same rules as Customer: it reopens when PackagingMaterialId changes, gives a
                ' blank record for -1, and clears the cache before throwing on a failed open.
                If CInt(.ID) <> Me.PackagingMaterialId Then
                    If Me.PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _packagingMaterial
        End Get
    End Property

    <DisplayName("Quantity")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Quantity)> _
    <ComponentModel.DataAnnotations.StringLength(12)> _
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Decimal
        Get
            Return CType(mDataRow(FieldNames.Quantity), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Quantity) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue is folded into EmptyDateValue, so both mean "not deleted". Any other
            ' value marks the record deleted. For example, assigning today's date stores a
            ' deletion on the next save, while assigning Date.MinValue reactivates the record.
            If Value = Date.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (Value = Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returning Nothing from a Date property yields Date.MinValue, so an unset
            ' CreatedDateTime reads as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property


    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Same pattern as ID: a DBNull timestamp reads as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Column name constants. A new column must be added to ToArray, OpenRecordSelect,
    ''' mDataTableInit, the INSERT text and its parameters, and GetPropertysFieldName before it is
    ''' loaded and saved.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and CustomerPackagingMaterialSummaryId name the same primary key column.
        ''' </summary>
        Public Const Id As String = "CustomerPackagingMaterialSummaryId"
        Public Const CustomerPackagingMaterialSummaryId As String = "CustomerPackagingMaterialSummaryId"
        Public Const CustomerId As String = CustomerPackagingMaterialSummary.DISPLAY_FIELDNAME
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CustomerPackagingMaterialSummaryId, CustomerID, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPackagingMaterialSummary]"

        ''' <summary>
        ''' The order and contents are used by InitDataRow and GetFieldNames. Keep them in step with
        ''' OpenRecordSelect and mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CustomerPackagingMaterialSummary.FieldNames.CustomerPackagingMaterialSummaryId, CustomerPackagingMaterialSummary.FieldNames.CustomerId, _
                                 CustomerPackagingMaterialSummary.FieldNames.PackagingMaterialId, CustomerPackagingMaterialSummary.FieldNames.Quantity, _
                                 CustomerPackagingMaterialSummary.FieldNames.DeletedDate, CustomerPackagingMaterialSummary.FieldNames.CreatedDateTime, _
                                 CustomerPackagingMaterialSummary.FieldNames.ConcurTimeStamp}
        End Function
    End Class


    <Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator defaults to "=" and is used only by the setter, e.g.
        ''' DeletedDate("&gt;=") = d.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.CustomerId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.CustomerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.PackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.PackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.Quantity, 0D)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate filter. Code here that
        ''' calls ClearFilterParameters drops it along with any other criteria.
        ''' </summary>
        Public Sub New()
            ' Adds the default DeletedDate filter for this table.
            MyBase.AddDefaultDeletedDateParameter(CustomerPackagingMaterialSummary.TABLE_NAME, CustomerPackagingMaterialSummary.FieldNames.DeletedDate)
        End Sub

    End Class

#End Region ' Properties


#Region " Data Methods "


#Region " Add New, Open, Save "

    ''' <summary>
    ''' CreatedDateTime takes the local clock here. Id 0 and OldId 0 mark the row for an insert on
    ''' the next save.
    ''' </summary>
    Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow(CustomerPackagingMaterialSummary.FieldNames.CreatedDateTime) = System.DateTime.Now

        ' Using Constants.EmptyDateValue here instead of DBNull, as it allows
        ' searches on DeletedDate as a field of type date. Null (DBNull) values
        ' are always first according to an ORDER BY <fieldname> clause.
        mDataRow(CustomerPackagingMaterialSummary.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Every field is kept, including DeletedDate and CreatedDateTime; only the id is reset, so the
    ''' next save inserts a copy. A clone of a deleted record is therefore inserted deleted. The old
    ''' timestamp is not sent, because on insert that parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow.Item(CustomerPackagingMaterialSummary.FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no id and gives False without a query. Other values must convert to Integer,
    ''' and Nothing converts to 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim p As New FilterArguments
            With p
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return RecordExists(p)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A blank row from a fresh instance's table supplies the column defaults set in
        ' mDataTableInit. That instance shares this object's mSysArgs and transaction.
        Dim otherDataRow As DataRow = New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, otherDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Dim result As Integer = MyBase.GetIdByCode(Of Integer)(value)
        Return result
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Comparing an Integer with Nothing compares it with 0, so id 0 gets a Warning result and
        ' no query runs. A value that cannot convert to Integer throws here.
        If CInt(value) = Nothing Then
            ' Record cannot be opened
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result2 As IMethodResult = New MethodResult()

        ' Don't validate on the server side data provider,
        ' as validation is done where the data is saved.
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Insert
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If
        ' On app and web server client types the whole save is handed to DalvaVanProvider. None of
        ' the local validation, audit or AcceptChanges below runs there; only the broadcast
        ' happens here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    serverResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return serverResult
            Case Else
                ' This is reset first so a previous concurrency failure does not leave the flag
                ' set after a later successful save.
                Me.ReOpenRequired = False

                ' ValidateRecordUsingDatabase adds to the same list, so a stale timestamp is
                ' reported as a validation error before any write is attempted. The timestamp in
                ' the UPDATE's WHERE clause still catches an edit that lands between this check
                ' and the write.
                Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(validationErrors)

                ' Validation errors are returned before the unchanged-record check, so an
                ' unchanged but invalid record still reports them. An unchanged valid record
                ' returns Success without touching the database.
                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If


                Try

                    Dim command As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)

                    ' The UPDATE matches only when both the id and the timestamp read at open are
                    ' unchanged. Zero rows means the row was removed or saved by someone else
                    ' since it was opened. ReOpenRequired tells the caller to reload before trying
                    ' again.
                    If rowsAffected = 0 Then
                        ' The record is not there or has been changed. A reopen is required.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The new identity is written into the row before the audit and broadcast
                        ' below, so both see the saved id.
                        Me.mDataRow(CustomerPackagingMaterialSummary.FieldNames.Id) = CInt(mDb.GetParameterValue(command, "ReturnId"))
                    End If

                    ' only do if exists!
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(command, "ConcurTimeStamp")
                    End If

                    ' Insert Audit if it was modified.
                    SaveRecordAudit(zalbeRexAction)

                    ' accept the changes and set constraints as well ...
                    mDataRow.AcceptChanges()

                    ' raise the event, if user asked us to do so.

                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If

                    ' From here the object is an existing record. The next SaveRecord issues an
                    ' UPDATE keyed on this OldId, using the timestamp just read back.
                    OldId = Me.ID
                    mbIsNew = False

                    result2.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    result2 = New MethodResult("Error Saving Customer Packaging Material Summary", ex)

                End Try
                Return result2
        End Select
    End Function


    ''' <summary>
    ''' Server client types hand everything to DalvaVanProvider. Locally, checked values lead to
    ''' inserts and unchecked ones to deletes, one at a time. The first failure is returned at once,
    ''' and inserts or deletes already done are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, _
                                                  checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId _
                , checkedValues, unCheckedValues, optionalArgument, serverResult.ErrorMessage) Then
                    serverResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return serverResult
            Case Else
                ' Save Entries that need to be VALIDATED
                Dim thisParentId As Integer = CInt(parentId)

                Dim filterArgs As FilterArguments = New FilterArguments
                With filterArgs
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1
                        Dim thisValue As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .CustomerId("=") = thisParentId
                        .PackagingMaterialId("=") = thisValue
                        If RecordExists(filterArgs) Then
                            ' Record already exists.

                        Else

                            ' Save Checked Entry  - Insert it.
                            AddNew()
                            Me.CustomerId = thisParentId
                            Me.PackagingMaterialId = thisValue
                            ' As this is being done from another class and no broadcast is required of all the changes
                            ' (ie as all the changes will be broad cast by the control) pass the broadCastEvents = false
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If

                        End If

                    Next

                    For i = 0 To unCheckedValues.Length - 1

                        Dim thisValue As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .CustomerId("=") = thisParentId
                        .PackagingMaterialId("=") = thisValue

                        If RecordExists(filterArgs) Then
                            ' Delete Unchecked Entry
                            ' As this is being done from another class and no broadcast is required of all the changes
                            ' (ie as all the changes will be broad cast by the control) pass the broadCastEvents = false
                            ' and ignoreWarnings = true

                            Me.EnforceDelete = True
                            ' EnforceDelete, set just above, stays True on this instance after the
                            ' loop, so later deletes through this object are enforced as well.
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        Else
                            ' The record does not exist yet in the database,
                            ' so it can't be deleted. Don't report an error though, just continue.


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


    ''' <summary>
    ''' The statement is chosen by mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As New Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[CustomerPackagingMaterialSummary](")
        sql.Append(CustomerPackagingMaterialSummary.DISPLAY_FIELDNAME)
        sql.Append(", PackagingMaterialId")
        sql.Append(", Quantity")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @CustomerID")
        sql.Append(", @PackagingMaterialId")
        sql.Append(", @Quantity")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so identities
        ' created by triggers on other tables are not picked up. CreatedDateTime is not in the
        ' column list, so the value AddNew put in the row is never sent.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPackagingMaterialSummary] WHERE CustomerPackagingMaterialSummaryId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As New Text.StringBuilder
        sql.Append("UPDATE [dbo].[CustomerPackagingMaterialSummary] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        ' WhereId is OldId, the id the row was loaded or last saved with, not the current ID
        ' value. Changing ID in memory does not retarget the update.
        sql.Append(" WHERE CustomerPackagingMaterialSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs whether or not the UPDATE matched. SaveRecord reads these outputs only
        ' after it has checked the row count.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPackagingMaterialSummary] WHERE CustomerPackagingMaterialSummaryId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' DISPLAY_FIELDNAME doubles as the @CustomerID parameter name in the INSERT text, so
        ' renaming that constant renames the parameter too.
        myDb.AddInParameter(myDbCommand, CustomerPackagingMaterialSummary.DISPLAY_FIELDNAME, DbType.Int32, Me.CustomerId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, Me.PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' On insert the timestamp is output only. On update it is InputOutput: it carries the
        ' value read at open into the WHERE clause and comes back holding the new value. bIsInsert
        ' must agree with mbIsNew, which picks the statement in SaveRecordDbCommandCreate, or the
        ' update would compare against an unset timestamp.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate "

    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validationErrors As New List(Of IValidateRecordResult)

        ' For Integer and Decimal, comparing with Nothing compares with 0, so a value of 0 fails
        ' these checks. For Quantity this means a quantity of exactly 0 is never saved through
        ' this path.
        If CustomerId = Nothing Then
            validationErrors.Add(New ValidateRecordResult(CustomerPackagingMaterialSummary.DISPLAY_FIELDNAME, "Customer must be specified."))
        End If

        If PackagingMaterialId = Nothing Then
            validationErrors.Add(New ValidateRecordResult(CustomerPackagingMaterialSummary.FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
        End If

        If Quantity = Nothing Then
            validationErrors.Add(New ValidateRecordResult(CustomerPackagingMaterialSummary.FieldNames.Quantity, "Quantity must be specified."))
        End If

        Return validationErrors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Check that the timestamp is correct, indicating another user or process
        ' has changed the value before they was able to save the changes.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(CustomerPackagingMaterialSummary.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The check uses OldId, the id the row was loaded with, together with the timestamp held in
    ''' memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            ' There is no concurrency for this record
            ' Always return true.
            Return True
        End If

        Dim p As New FilterArguments
        With p
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(p)

    End Function

#End Region

#Region " Delete "

#Region " Delete Record "

    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer zero. A zero of another numeric type reaches
        ' OpenRecord, which also refuses an id of 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning _
            , String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where CustomerPackagingMaterialSummaryId has not been specified."))
        End If

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else
                Try

                    ' Ensure that the record being deleted MUST exist
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted. The call then reports Success without running the delete, unless
                    ' EnforceDelete is set. The server clock is used here, not the local one.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (Me.EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' DeleteRecordOK, DeleteChildren and the delete command run in this order, and
                    ' each failure returns at once. Nothing is written to the table when an
                    ' earlier step fails.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'Make sure all associated children records are deleted.
                    result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim p As New FilterArguments
                    With p
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The delete command is built from a filter holding only this id, since
                        ' ClearFilterParameters ran just before the id was set.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(p)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    ' raise the event, if user asked us to do so.
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete _
                        , value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                Catch ex As Exception
                    ' A SqlException whose Number equals this value gets its message reworded
                    ' by CreateForeignKeyConstraintErrorMessage. Every other exception is returned
                    ' with its raw message, so no exception leaves this method.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult(String.Concat("Error Deleting 'Customer Packaging Material Summary' Record: ", ex.Message), ex)
                    End If
                End Try
        End Select

    End Function


    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Warning)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                ' On server client types a refusal from the provider is reported as Warning, not
                ' Failure.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return result
            Case Else
                Dim className As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select

    End Function

    ''' <summary>
    ''' Delete many records using the array of record ids to be deleted.
    ''' </summary>
    ''' <param name="ids">The list of ids for the records that are to be deleted.</param>
    ''' <param name="broadCastEvents">True indicates to broadcast events. (Will broadcast the DeleteAll event)==(AllRecordsDeleted)</param>
    ''' <param name="ignoreWarnings">True indicates that you want to ignore warnings when deleting the record</param>
    ''' <param name="allowEnforcedDelete">True, indicates that EnforcedDelete property of this record will not be ignored.</param>
    ''' <returns>The result of deleting the records.</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone and does not receive mDbTransaction.
        Return DeleteRecordsByIds(New CustomerPackagingMaterialSummary(mSysArgs) _
        , ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all the Records that meet the default filter arguments.
    ''' </summary>
    ''' <returns>The result of deleting the records.</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments carries the default DeletedDate filter from its constructor. No
        ' events are broadcast and warnings are not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This method will not commit as the PRIMARY table DBtransaction handles this.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are handled, so this always returns Success.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Packaging Material Summary", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' With EnforceDelete set, every filter is cleared, including the default DeletedDate
            ' one, before the caller adds its own key.
            If (EnforceDelete) Then
                ' Then ignore the DeletedDate Field and Get all Records
                .ClearFilterParameters()
            End If
            Return filterArgs

        End With

    End Function


    ''' <summary>
	''' Deletes the CustomerPackagingMaterialSummary for the specified CustomerId
	''' </summary>
	''' <param name="value">Integer, the value of the target filter criteria</param>
	''' <param name="bBroadCastEvents">True, to have the event Broadcast</param>
    ''' <param name="bIgnoreWarnings">True, to have the delete ignore any warning messages.</param>
    ''' <returns>The result of deleting the records.</returns>
	Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' Always get ALL the records for the child
        ' (Ie if enforcing the delete of the primary, assume the child is ALSO to be deleted)
		Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
		filterArgs.CustomerId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

    ''' <summary>
	''' Deletes the CustomerPackagingMaterialSummary for the specified PackagingMaterialId
	''' </summary>
	''' <param name="value">Integer, the value of the target filter criteria</param>
	''' <param name="bBroadCastEvents">True, to have the event Broadcast</param>
    ''' <param name="bIgnoreWarnings">True, to have the delete ignore any warning messages.</param>
    ''' <returns>The result of deleting the records.</returns>
	Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' Always get ALL the records for the child
        ' (Ie if enforcing the delete of the primary, assume the child is ALSO to be deleted)
		Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
		filterArgs.PackagingMaterialId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function


#End Region

#Region " ReActivate Record "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then

            ' A separate instance sharing the transaction does the reopen and save, so this
            ' object's own row, ID and timestamp are left as they were. Failures throw
            ' InvalidOperationException instead of returning a result.
            Dim thisDatObject As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
            Dim renameMethodResult As IMethodResult = thisDatObject.OpenRecord(value)
            If renameMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(renameMethodResult.ErrorMessage)
            End If
            ' The child date is one minute before the recorded deletion. For example, a record
            ' deleted at 10:15:30 passes 10:14:30. ReActivateChildRecords is empty in this class,
            ' so the value has no effect here.
            Dim originalDeletedDate As DateTime = thisDatObject.DeletedDate.AddMinutes(-1)
            ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that
            ' instance.
            thisDatObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            renameMethodResult = thisDatObject.SaveRecord()
            If renameMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(renameMethodResult.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)

        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub


#End Region

#End Region

#Region " Fetch Collection(s) GetCollection(s) "

    'Returns the records as an IQueryable
    Public Function CustomerPackagingMaterialSummarys() As System.Linq.IQueryable(Of CustomerPackagingMaterialSummary)
        Return CustomerPackagingMaterialSummarys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Rows are fetched in full and wrapped in memory, so LINQ applied to the returned IQueryable
    ''' runs over the array, not in SQL. Each item shares this object's transaction. No ORDER BY is
    ''' sent, so row order is whatever SQL Server returns.
    ''' </summary>
    Private Function CustomerPackagingMaterialSummarys(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of CustomerPackagingMaterialSummary)

        Dim dataObjects As New List(Of CustomerPackagingMaterialSummary)

        Dim openRecordSelectFieldnames As String = CustomerPackagingMaterialSummary.FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Dim table As DataTable
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelectFieldnames, orderBy)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In table.Rows
            Dim csp As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
            csp.OpenRecordByDataRow(row)
            dataObjects.Add(csp)
        Next

        Return (dataObjects.ToArray).AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' App and web server client types get the provider's table and skip the SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Dim listSqlOrderBy As String

        ' In Visual Basic a Nothing string equals "", so an unset OptionalStringArgument takes the
        ' first case. Any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSqlOrderBy = CustomerPackagingMaterialSummary.LIST_SQL_ORDER_BY
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")


        End Select
        ' get the filter arguments in a string format ...
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' Go get the pristine form of the data
        Dim table As DataTable
        Using command As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction _
                                                          , filterArgs _
                                                          , CustomerPackagingMaterialSummary.LIST_SQL _
                                                          , strWhere _
                                                          , listSqlOrderBy _
                                                          , String.Empty)
            table = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, command)
        End Using

        Return table

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSelect As String
        Dim strWhere As String
        Dim strOrderBy As String
        Dim strOrderByFields As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strOrderByFields = String.Empty
                strOrderBy = String.Empty

                ' The LEFT OUTER JOIN keeps summaries whose customer row is missing; their
                ' Customer text is NULL. The empty strOrderBy set above is replaced by the next
                ' line.
                strSelect = "SELECT  [dbo].[CustomerPackagingMaterialSummary].CustomerPackagingMaterialSummaryId As [ID], [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[CustomerPackagingMaterialSummary]  LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[CustomerPackagingMaterialSummary].CustomerID = [dbo].[Customer].CustomerID"
                strOrderBy = " ORDER BY dbo.Customer.CustomerDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' get the filter arguments in a string format ...
        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strOrderByFields)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields As String() = New String() {}
        fields = Me.GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced with a new FilterArguments, which brings in the default DeletedDate
        ' filter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim strSelect As String
        Dim strWhere As String
        Dim strOrderByFields As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both INNER JOINs drop any summary whose customer or packaging material row is
                ' missing, so this list can hold fewer rows than ListAsDataTable.
                strSelect = "SELECT [dbo].[CustomerPackagingMaterialSummary].CustomerPackagingMaterialSummaryId AS [ID], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], [dbo].[CustomerPackagingMaterialSummary].Quantity AS [Quantity], [dbo].[CustomerPackagingMaterialSummary].DeletedDate AS [Deleted Date], [dbo].[CustomerPackagingMaterialSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerPackagingMaterialSummary]  INNER JOIN dbo.Customer ON [dbo].[CustomerPackagingMaterialSummary].[CustomerID] = dbo.Customer.[CustomerID] INNER JOIN dbo.PackagingMaterial ON [dbo].[CustomerPackagingMaterialSummary].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId]"
                strOrderByFields = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' get the filter arguments in a string format ...
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strOrderByFields)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled locally, so every call outside the server client
                ' types throws.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function


    ''' <returns>True if the operation is implemented.</returns>
    ''' <remarks>
    ''' All classes should override this method so that GenericUI may use it.
    ''' 
    ''' The following is a list of Implemented and supported methodNames for this
    ''' class. 
    ''' 
    ''' Pseudo Operation Syntax: operation(pizParam)
    ''' 
    ''' List of methodNames:
    '''     None 
    '''     
    ''' </remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. The call returns False with errmsg set
                ' rather than throwing.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select


        End Select
    End Function

    ''' <returns>True if the operation is implemented.</returns>
    ''' <remarks>
    ''' All classes should override this method so that GenericUI may use it.
    ''' 
    ''' The following is a list of Implemented and supported fetchNames for this
    ''' class. 
    ''' 
    ''' Pseudo Operation Syntax: fetchName(dsData)
    ''' 
    ''' List of fetchNames:
    '''     None 
    '''     
    ''' </remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerSide, ISystemArguments.ClientTypeIndex.WebServerSide
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' No fetch names are handled locally. The call returns False with errMsg set
                ' rather than throwing.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select


        End Select
    End Function

#End Region

#Region " Fetch Collection(s) GetCollection(s) From List() "

    ''' <summary>
    ''' Creates a List(Of CustomerPackagingMaterialSummary) from the list of records.
    ''' </summary>
    ''' <returns>List(Of CustomerPackagingMaterialSummary)</returns>
    Public Function ListAsCustomerPackagingMaterialSummarys() As List(Of CustomerPackagingMaterialSummary)
        Return ListAsCustomerPackagingMaterialSummarys(Nothing)
    End Function

    Private Function ListAsCustomerPackagingMaterialSummarys(ByVal filterArgs As IFilterArguments) As List(Of CustomerPackagingMaterialSummary)
        Dim dataObjects As New List(Of CustomerPackagingMaterialSummary)

        ' 1. Go get the pristine form of the data
        Dim openRecordSelectFieldnames As String = CustomerPackagingMaterialSummary.FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Dim table As DataTable
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelectFieldnames, orderBy)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using


        ' 2. Construct your collection/list
        For Each row As DataRow In table.Rows
            ' Each object is loaded from the fetched row without another query and shares this
            ' object's transaction.
            Dim csp As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
            csp.OpenRecordByDataRow(row)
            dataObjects.Add(csp)
        Next

        Return dataObjects

    End Function

    Public Function ListAsCustomerPackagingMaterialSummarysWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomerPackagingMaterialSummary)
        Dim dataObjects As New List(Of CustomerPackagingMaterialSummary)

        ' 1. Go get the pristine form of the data
        Dim table As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        ' 2. Construct your collection/list
        For Each row As DataRow In table.Rows
            Dim csp As New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
            csp.OpenRecordByDataRow(row)
            dataObjects.Add(csp)
        Next

        Return dataObjects
    End Function

#End Region

#Region " Generated To Get All Foreign Key Records "

    ''' <summary>
    ''' Creates a IQueryable(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>IQueryable(Of CustomerPackagingMaterialSummary)</returns>
    Public Function CustomerPackagingMaterialSummarysByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomerPackagingMaterialSummary)
        ' deletedDate is a lower bound: rows with DeletedDate on or after it match, in addition to
        ' the default DeletedDate filter from the constructor. The other ByCustomerId,
        ' ByPackagingMaterialId and ByDeletedDate helpers below build their filters the same way.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return CustomerPackagingMaterialSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Creates a List(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>List(Of CustomerPackagingMaterialSummary)</returns>
    Public Function ListAsCustomerPackagingMaterialSummarysByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomerPackagingMaterialSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return ListAsCustomerPackagingMaterialSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used for combo lists. It creates a DataTable from the list of CustomerPackagingMaterialSummary records related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>DataTable</returns>
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Creates a IQueryable(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>IQueryable(Of CustomerPackagingMaterialSummary)</returns>
    Public Function CustomerPackagingMaterialSummarysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomerPackagingMaterialSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return CustomerPackagingMaterialSummarys(filterArgs)
    End Function
    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Creates a List(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>List(Of CustomerPackagingMaterialSummary)</returns>
    Public Function ListAsCustomerPackagingMaterialSummarysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomerPackagingMaterialSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsCustomerPackagingMaterialSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used for combo lists. It creates a DataTable from the list of CustomerPackagingMaterialSummary records related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item matching the pK.</param>
    ''' <returns>DataTable</returns>
    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Creates a IQueryable(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <returns>IQueryable(Of CustomerPackagingMaterialSummary)</returns>
    Public Function CustomerPackagingMaterialSummarysByDeletedDate(ByVal value As DateTime) As IQueryable(Of CustomerPackagingMaterialSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerPackagingMaterialSummarys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Creates a List(Of CustomerPackagingMaterialSummary) from the list of records that are related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <returns>List(Of CustomerPackagingMaterialSummary)</returns>
    Public Function ListAsCustomerPackagingMaterialSummarysByDeletedDate(ByVal value As DateTime) As List(Of CustomerPackagingMaterialSummary)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerPackagingMaterialSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Used for combo lists. It creates a DataTable from the list of CustomerPackagingMaterialSummary records related to the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <returns>DataTable</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Creates a count of all records for the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item in the list matching the pK.</param>
    ''' <returns> count</returns>
    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Creates a count of all records for the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <param name="deletedDate">The Deleted Date for this row item in the list matching the pK.</param>
    ''' <returns> count</returns>
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Creates a count of all records for the pK.
    ''' </summary>
    ''' <param name="value">The pK for this item.</param>
    ''' <returns> count</returns>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region
#End Region

#Region " New "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = CustomerPackagingMaterialSummary.ClassNameToText
        ' The base class is told this table has a DeletedDate column; AddNew, DeletedDate and
        ' RecordData keep it set to EmptyDateValue for active records.
        UsesDeletedDate = True ' As we are using the deleted date... Set to FALSE if not using deleted date
    End Sub

    ''' <summary>
    ''' Returns the standard OpenRecordSelect string used to
    ''' re-open and refresh the dataRow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

    ''' <summary>Sets or returns the values of the record.</summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The row is created first so a dictionary can be loaded into an object that has never
            ' been opened or added.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            ' ID is read after the load, so OldId matches the loaded key and a later UPDATE
            ' targets that row. For example, a dictionary with Id 42 loads as an existing record,
            ' while Id 0 loads as one to insert.
            Me.OldId = Me.ID
            mbIsNew = CInt(Me.mDataRow(CustomerPackagingMaterialSummary.FieldNames.Id)) = 0
            Me.RecordIsDeleted = Not (Me.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Returns a data table structure of the table the business object represents.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' populate the data table structure here first
        mDataTable = New System.Data.DataTable
        With mDataTable

            Dim column As DataColumn

            ' CREATE DATA STRUCTURE COLUMNS HERE

            ' Developer Note: Field Id cannot be null
            column = New DataColumn(CustomerPackagingMaterialSummary.FieldNames.CustomerPackagingMaterialSummaryId, GetType(System.Int32))
            ' These defaults define an empty record. Id 0 reads as new. -1 for CustomerId and
            ' PackagingMaterialId is what the Customer and PackagingMaterial properties treat as
            ' none chosen. Quantity 0 fails validation until it is set, and DeletedDate
            ' EmptyDateValue means active. CreatedDateTime has no default and stays DBNull until
            ' AddNew fills it.
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CustomerId, GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn(FieldNames.PackagingMaterialId, GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn(FieldNames.Quantity, GetType(System.Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            column.DefaultValue = CType(Nothing, Byte())
            .Columns.Add(column)
        End With
    End Sub

#End Region

End Class
