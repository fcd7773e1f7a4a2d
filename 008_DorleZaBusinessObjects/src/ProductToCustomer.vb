' Defines the ProductToCustomer business object: one link row between a product and a customer,
' held in mDataRow, plus its typed FilterArguments and the FieldNames column constants. Properties
' read and write that row directly, and the Product and Customer properties lazily open the
' referenced records. SaveRecord validates, checks the concurrency timestamp, then runs an INSERT
' or UPDATE whose output parameters return the new id and timestamp. DeleteRecord opens the
' record, checks it, then deletes it physically. Web and WebApi clients skip these SQL paths and
' hand save, delete and checked-list work to mSysArgs.DalvaVanProvider.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports Microsoft.Practices
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient

<Runtime.Serialization.DataContract()>
Partial Public Class ProductToCustomer
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' DISPLAY_FIELDNAME holds the same text as FieldNames.ProductId and serves as the ProductId
    ''' column name in the schema, filters, SQL and parameters.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductId"        ' Which database field (or Aliased fieldname) to sort on when displaying a list of these.
    Public Const ClassNameToText As String = "Product To Customer"
    ''' <summary>
    ''' This bracketed, schema-qualified name is the table part of every filter condition and is
    ''' used in all generated SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductToCustomer]"
    ''' <summary>
    ''' Caches for the lazily loaded Product and Customer properties; each is reused and reopened
    ''' only when the referenced id changes.
    ''' </summary>
    Private _product As Product
    Private _customer As Customer
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Expands to "SELECT ProductToCustomerId, ProductId As [Product] FROM
    ''' [dbo].[ProductToCustomer]", the plain list query used by ListAsDataTable.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & _
       FieldNames.ProductToCustomerId & ", " & _
       FieldNames.ProductId & " As [Product] FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"

#End Region

#Region "Filter Arguments Class"

    ''' <summary>
    ''' A typed filter builder. Each property is indexed by an operator string, so
    ''' filterArgs.ProductId("&gt;=") = 5 stores a ProductId &gt;= 5 condition on TABLE_NAME.
    ''' Reading a property returns the stored value or its default: 0, Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Filters for properties of the ProductToCustomer Class"

        ''' <summary>
        ''' Id and ProductToCustomerId name the same column, so this property filters on the primary
        ''' key.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column, which is the ProductId column.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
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

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through the base SetDateRange rather than a single
        ''' operator condition.
        ''' </summary>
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

        ''' <summary>
        ''' Stored as DbType.Binary; IsTimeStampCurrent pairs it with Id to test whether the stored
        ''' row version still matches.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate parameter. OpenRecord,
        ''' RecordExists and IsTimeStampCurrent call ClearFilterParameters before setting their id.
        ''' </summary>
        Public Sub New()

            ' Exclude Deleted records by default.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class

#End Region

#Region "Constant Fieldnames"

    ''' <summary>
    ''' ToArray returns the six columns in the order that mDataTableInit creates them, and
    ''' OpenRecordSelect selects the same six.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductToCustomerId"
        Public Const ProductToCustomerId As String = "ProductToCustomerId"
        Public Const ProductId As String = "ProductId"
        Public Const CustomerId As String = "CustomerId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Expands to "SELECT  ProductToCustomerId, ProductId, CustomerId, DeletedDate,
        ''' CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToCustomer]", with no WHERE of its
        ''' own.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
          FieldNames.ProductToCustomerId & ", " & _
          FieldNames.ProductId & ", " & _
          FieldNames.CustomerId & ", " & _
          FieldNames.DeletedDate & ", " & _
          FieldNames.CreatedDateTime & ", " & _
          FieldNames.ConcurTimeStamp & " FROM " & _
          TABLE_NAME

        Public Shared Function ToArray() As String()
            Return {FieldNames.ProductToCustomerId, _
                    FieldNames.ProductId, _
                    FieldNames.CustomerId, _
                    FieldNames.DeletedDate, _
                    FieldNames.CreatedDateTime, _
                    FieldNames.ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The constructors only forward to the matching base constructor; the class-specific settings
    ''' are in NewCommon.
    ''' </summary>
    Public Sub New()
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

    ''' <summary>
    ''' Runs the base setup first, then sets the caption used in messages and flags the class as
    ''' soft-deleting through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Display Member Function"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property member to its column for filter expressions. "ID" and "ProductId"
    ''' (DISPLAY_FIELDNAME) are matched by exact name, and any other member, including Product and
    ''' Customer, throws NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim strFieldName As String
        Select Case m.Name

            Case "ID"
                strFieldName = FieldNames.ProductToCustomerId

            Case DISPLAY_FIELDNAME
                strFieldName = FieldNames.ProductId

            Case "CustomerId"
                strFieldName = FieldNames.CustomerId

            Case "DeletedDate"
                strFieldName = FieldNames.DeletedDate

            Case "CreatedDateTime"
                strFieldName = FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                strFieldName = FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return strFieldName
    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns ProductId as text: a ProductId of 42 gives "42", and ToString returns the same.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strValue As New StringBuilder
            If strValue.Length > 0 Then
                strValue.Append(", ")
            End If
            strValue.Append(ProductId.ToString)
            Return strValue.ToString
        End Get
    End Property

    ''' <summary>
    ''' An empty string, so no member is named for find operations.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' The primary key and the value member are both the link's own id, while the display
            ' member below is ProductId.
            Return FieldNames.ProductToCustomerId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.ProductToCustomerId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


#Region "Fields"



    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


#Region "Property: ObjectHasBeenUpdated"

    ''' <summary>
    ''' Has Concur Timestamp column, so we can check this.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Property: ID"

    ''' <summary>
    ''' ID reads as 0 when the column is DBNull, and writing Nothing or DBNull stores DBNull; any
    ''' other value is stored without conversion here.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ProductToCustomerId")) Then Return 0
            Return mDataRow("ProductToCustomerId")
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow("ProductToCustomerId") = System.DBNull.Value
            Else
                mDataRow("ProductToCustomerId") = value
            End If
        End Set
    End Property

#End Region

#Region "Property: ProductId"

    <ComponentModel.DisplayName("Product"), RadPropertyKey(TABLE_NAME, FieldNames.ProductId),
        ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"),
       ComponentModel.DataAnnotations.UIHint("DDLProducts"), RadListFilter(True, 0)>
    Public Property ProductId() As Int32
        Get
            ' The Object cell is returned as Int32 by implicit conversion, so a DBNull cell throws
            ' InvalidCastException.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Int32)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ' As Product
    Public ReadOnly Property Product() As Product
        Get
            ' The first access creates the cached Product and calls AddNew on it before the id
            ' comparison below.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                ' The cache is re-synced only when its ID differs from ProductId: -1 gives a blank
                ' new Product, and any other value opens that record. Example: with cached ID 9
                ' and ProductId 12, OpenRecord(12) runs; a second read with ProductId still 12
                ' returns the cache without a query.
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next access starts from
                            ' a fresh Product rather than the one that failed to open.
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

#End Region

#Region "Property: CustomerId"

    <ComponentModel.DisplayName("Customer"), RadPropertyKey(TABLE_NAME, FieldNames.CustomerId),
        ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required"),
       ComponentModel.DataAnnotations.UIHint("DDLCustomers"), RadListFilter(True, 0)>
    Public Property CustomerId() As Int32
        Get
            Return mDataRow(FieldNames.CustomerId)
        End Get
        Set(ByVal value As Int32)
            mDataRow(FieldNames.CustomerId) = value
        End Set
    End Property

    ' As Customer
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                ' Follows the same lazy re-sync rule as Product, keyed on CustomerId, with -1
                ' meaning a blank new Customer.
                If CInt(.ID) <> Me.CustomerId Then
                    If Me.CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.CustomerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customer = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

#End Region

#Region "Property: DeletedDate"

    <ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
        ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, the "no date" default of the filter getters, is normalised to
            ' EmptyDateValue so that a live record has one marker value; RecordIsDeleted is then
            ' derived from the stored value.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

#End Region

#Region "Property: CreatedDateTime"

    <ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
        ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull appears on rows not started through AddNew, because the schema gives this
            ' column no default.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Property: ConcurTimeStamp"

    <ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
        ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has never been saved, and IsTimeStampCurrent and the
            ' update parameter then receive that Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Property: RecordData"

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter converts the whole row to a Dictionary through Data.DataRowToRecordData;
            ' the setter writes one back and rebuilds the tracking state.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Ensures a row exists before values are copied into it.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, the current id becomes OldId. The record counts as new only when its
            ' id is 0, and as deleted when DeletedDate is anything other than EmptyDateValue.
            OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.ProductToCustomerId)) = 0
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region


#End Region

#Region "Add"

    ''' <summary>
    ''' Replaces the current row with a new one, so unsaved edits are lost. CreatedDateTime is set
    ''' only in memory, because the INSERT built by CreateInsertDbCommand writes ProductId,
    ''' CustomerId and DeletedDate only.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Record doesn't exist.
        mbIsNew = True

        ' No Old id to the ID.
        OldId = 0

        ' Reset Deleted flag.
        RecordIsDeleted = False

        ' Create new DataRow in DataTable
        mDataRow = CreateDataRow()

        ' Init values in the DataRow which should start with value other than Nothing or 0
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue


    End Sub

    ''' <summary>
    ''' Keeps every column of the current row and zeroes its id, so the next SaveRecord inserts a
    ''' copy; RecordIsDeleted and DeletedDate are left as they were.
    ''' </summary>
    Public Overrides Sub Clone()

        ' Record doesn't exist.
        mbIsNew = True

        ' No Old id to the ID.
        OldId = 0

        ' Reset Databound fields in record to the next new id.
        mDataRow(FieldNames.ProductToCustomerId) = 0

    End Sub

#End Region

#Region "RecordExists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' RecordExists
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as no id, so no query runs. CInt throws on other values that cannot be
        ' converted.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clears the filter before setting the id, the same pattern that OpenRecord and
            ' IsTimeStampCurrent use.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region

#Region "InitDataRow"

    ''' <summary>
    ''' Gets a schema-shaped row by building a throwaway ProductToCustomer and using its mDataTable;
    ''' the base InitDataRow then fills dataRow using the six column names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' Create empty table to act as a schema source.
        Dim datTable As DataTable = New ProductToCustomer(mSysArgs, mDbTransaction).mDataTable

        ' Create a new DataRow.
        Dim datNewRow As DataRow = datTable.NewRow()

        MyBase.InitDataRow(dataRow, datNewRow, FieldNames.ToArray())
    End Sub

#End Region

#Region "IdByCode"

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Uses the generic base lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "GetFieldNames"

    ''' <summary>
    ''' Returns an array of database fieldnames
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region "Open Record"

    ' OpenRecord
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Quick check
        If CInt(value) = 0 Then
            ' CInt(Nothing) is also 0, so Nothing is rejected here with the same message.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' Opens by primary key alone through OpenRecordByFilterArguments, which passes straight to
        ' the base.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ' OpenRecordByFilterArguments
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "SaveRecord"

    ' Save Record.

    Public Overrides Function SaveRecord() As IMethodResult
        ' Delegates to the base; the broadcasting overload below contains this class's save logic.
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim IsSaveOK As New MethodResult

        ' Insert or Update is chosen from mbIsNew before any work starts, and the same action is
        ' used for the broadcast and the audit entry.
        Dim SaveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            SaveAction = IObjectEvents.zalbeRexAction.Insert
        Else
            SaveAction = IObjectEvents.zalbeRexAction.Update
        End If

        Dim objectErrors As List(Of IValidateRecordResult)

        ' Web and WebApi clients hand the whole save to DalvaVanProvider. On that path, local
        ' validation, the timestamp check, auditing, AcceptChanges and the OldId and mbIsNew
        ' updates below do not run.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
           mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Dim result As New MethodResult
            With result
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                    If broadCastEvents Then
                        ' The broadcast is sent only after the provider reports success.
                        Me.Broadcast(SaveAction, Me.ID)
                    End If
                    .Result = IMethodResult.MethodResultStatus.Success
                Else
                    .Result = IMethodResult.MethodResultStatus.[Error]
                End If
            End With
            Return result
        End If

        ' Assume a ReOpen isn't Required.
        ReOpenRequired = False

        ' Validate DataRow.
        objectErrors = ValidateRecord()

        ' Validate DataRow against Database.
        Me.ValidateRecordUsingDatabase(objectErrors)

        ' Both validation passes feed one list. If it has any entry, a MethodResult built from the
        ' list is returned without touching the database.
        If objectErrors.Count > 0 Then
            Return New MethodResult(objectErrors)

        Else

            ' No point saving if nothing has changed, in which case we may as well exit True.
            If Not Me.HasChanges Then
                ' A record with no changes returns Success without running a command, so its
                ' timestamp and OldId are not refreshed.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            Try
                ' Save the record.
                Dim dbCmdInsertOrUpdate As DbCommand
                ' mbIsNew selects the statement and is also passed as bIsInsert, which sets the
                ' direction of the @ConcurTimeStamp parameter.
                dbCmdInsertOrUpdate = SaveRecordDbCommandCreate(mDb, mbIsNew)

                ' Execute !
                If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmdInsertOrUpdate) = 0 Then
                    ' Zero rows affected comes from the UPDATE's WHERE on id and timestamp.
                    ' Example: this object loaded the row at stamp A, another user saves it to
                    ' stamp B, and this save then matches no row; the caller gets Updated with
                    ' ReOpenRequired set instead of an error.
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.Updated)
                End If

                ' Set new Id from DB.
                If mbIsNew Then
                    ' The INSERT's trailing SELECT fills @ReturnId from SCOPE_IDENTITY, so the new
                    ' key is written into the row before the audit and the broadcast.
                    mDataRow(FieldNames.ProductToCustomerId) = CInt(mDb.GetParameterValue(dbCmdInsertOrUpdate, "ReturnId"))
                End If

                ' Set new Concur Timestamp.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    ' Copies the stamp now held by the database, so the next UPDATE's WHERE and
                    ' IsTimeStampCurrent compare against the current version.
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmdInsertOrUpdate, "ConcurTimeStamp")
                End If

                ' Save Audit Data.
                SaveRecordAudit(SaveAction)

                ' All sucessful, so lets accept our changes.
                mDataRow.AcceptChanges()

                ' Update any controls which need to be notified.
                If broadCastEvents Then
                    ' The broadcast happens after AcceptChanges and before OldId and mbIsNew are
                    ' updated.
                    Me.Broadcast(SaveAction, Me.ID)
                End If

                ' Set the record 'Old' values to the new values, assume we can now save again.
                OldId = Me.ID

                ' No longer a new record
                mbIsNew = False

                ' Return Success.
                IsSaveOK.Result = IMethodResult.MethodResultStatus.Success

            Catch ex As Exception
                ' Any exception from the command, the audit or the broadcast becomes a failure
                ' result, and the OldId and mbIsNew updates are skipped.
                IsSaveOK = New MethodResult("Error Saving Product To Customer", ex)

            End Try

            ' Set if Save was successful.
            SaveRecord = IsSaveOK

        End If

    End Function

#Region "Save Checked List Data"

    ' Save the checked items of a CheckBox List.
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues As Object(),
                                                  ByVal unCheckedValues As Object(),
                                                  ByVal optionalArgument As Object) As IMethodResult

        Dim returnValue As IMethodResult

        ' Web and WebApi clients pass the whole checked and unchecked lists to
        ' DalvaVanProvider; the loops below run only for local clients.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse _
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            Dim result As New MethodResult
            With result
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                    .Result = IMethodResult.MethodResultStatus.Success
                Else
                    .Result = IMethodResult.MethodResultStatus.[Error]
                End If
            End With
            Return result
        End If

        ' CInt throws if parentId cannot be converted to Integer.
        Dim iParentId As Integer = CInt(parentId)
        ' The parent is a Customer when its type name ends with "Customer"; any other name,
        ' including Nothing, makes the parent a Product and each listed value a customer id.
        ' Example: a parent "...Customer" with id 7 and checked values {3, 5} links products 3 and
        ' 5 to customer 7.
        Dim parentIsCustomer As Boolean = parentObjectTypeName IsNot Nothing AndAlso parentObjectTypeName.EndsWith(GetType(Customer).Name)

        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments

        With filterArgs
            ' Insert values which are checked ( do when 'Linked' )
            For index As Integer = 0 To checkedValues.Length - 1
                Dim currentId As Integer = CInt(checkedValues(index))
                ' The filter is cleared for each item, so each existence check is built from only
                ' this pair's two ids.
                .ClearFilterParameters()
                If parentIsCustomer Then
                    .CustomerId("=") = iParentId : .ProductId("=") = currentId
                Else
                    .ProductId("=") = iParentId : .CustomerId("=") = currentId
                End If
                ' A pair is inserted only when no matching row is found, so re-checking an item
                ' that is already linked adds nothing.
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    ' Inside the With block, the unqualified names are this object's properties
                    ' and the dotted names read back the filter values just set.
                    ProductId = .ProductId : CustomerId = .CustomerId
                    ' Saves without broadcasting. The first failing save stops the loop and is
                    ' returned, and rows inserted earlier in the loop stay in place.
                    returnValue = SaveRecord(False)       ' Don't broadcast
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return returnValue
                    End If
                End If
            Next

            ' Delete values which are 'unchecked' (ie, the link has been removed )
            For index As Integer = 0 To unCheckedValues.Length - 1
                Dim currentId As Integer = CInt(unCheckedValues(index))
                .ClearFilterParameters()
                If parentIsCustomer Then
                    .CustomerId("=") = iParentId : .ProductId("=") = currentId
                Else
                    .ProductId("=") = iParentId : .CustomerId("=") = currentId
                End If
                If Me.RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance and is not reset afterwards, so it
                    ' also affects later DeleteRecord and GetDeleteFilterArguments calls on the
                    ' same object.
                    Me.EnforceDelete = True
                    ' Deletion goes through the inherited DeleteRecordsByFilterArguments with the
                    ' same pair filter that RecordExists just matched.
                    returnValue = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return returnValue
                    End If
                End If
            Next
        End With

        ' Empty arrays skip both loops and still return Success; Nothing for either array throws
        ' NullReferenceException at .Length.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region "HasChanges"

    ' Has the data in this class been modified. Compares all column values against the 'Orginal' version.
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Save Record DbCommand Create"

    ' Create a 'Save' (Insert or Update) Data command object.
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                                                           ByVal bIsInsert As Boolean) As Common.DbCommand
        ' If this is a new record use 'INSERT' 
        Dim myDbCommand As DbCommand  ' Object exposed to the rest of this function.
        ' The statement is chosen from mbIsNew, while bIsInsert only sets the timestamp
        ' parameter's direction; SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            ' Insert 
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            ' Update 
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        ' Return it.
        Return myDbCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        ' Build Command.
        Dim sbSQL As New StringBuilder

        sbSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        sbSQL.Append("" & DISPLAY_FIELDNAME)
        sbSQL.Append(", " & FieldNames.CustomerId)
        sbSQL.Append(", " & FieldNames.DeletedDate)
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @" & DISPLAY_FIELDNAME)
        sbSQL.Append(", @" & FieldNames.CustomerId)
        sbSQL.Append(", @" & FieldNames.DeletedDate)
        ' After the insert, a second SELECT reads the new row by SCOPE_IDENTITY and returns its id
        ' and the database-generated ConcurTimeStamp through output parameters.
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ProductToCustomerId= SCOPE_IDENTITY()")

        ' Create a Command object.
        Return myDb.GetSqlStringCommand(sbSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sbSQL As New StringBuilder
        sbSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet())
        ' The row is located by OldId, the key it was loaded or last saved with, and updated only
        ' while its stored stamp still equals the one this object holds.
        sbSQL.Append(" WHERE " & FieldNames.ProductToCustomerId & " = @WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' The trailing SELECT returns the stamp after the update. If the UPDATE matched nothing it
        ' still reads that id's current stamp, but SaveRecord returns before copying it.
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.ProductToCustomerId & "=@WhereId")

        ' Create a Command object.
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)

        ' WhereId.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                                       ByVal myDbCommand As DbCommand,
                                                       ByVal bIsInsert As Boolean)

        ' Main Table data.

        ' Create Parameters from DataRow.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, Me.CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The cast requires the command to be a SqlCommand; the parameter is declared as Binary
        ' with size 14.
        Dim ConcurTimeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the stamp is only read back; on update it is sent in for the WHERE match
            ' and then overwritten with the new value.
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If

        ' Both statements set ReturnId: the update to @WhereId and the insert to the new identity.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#End Region

#Region "Validate"

#Region "Validate Record"

    ' Validate DataRow.
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim objectErrors As New List(Of IValidateRecordResult)

        ' Only 0 counts as missing for ProductId and CustomerId, and errors for both fields can be
        ' returned together.
        If Me.ProductId = 0 Then
            objectErrors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If

        If Me.CustomerId = 0 Then
            objectErrors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        End If

        Return objectErrors
    End Function

#End Region

#Region "Validate Record (Using Database)"

    ''' <summary>
    ''' The derived class adds validation errors to the errors argument.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' A stale timestamp becomes an ordinary validation error, so SaveRecord stops before it
        ' builds any command.
        If Not IsTimeStampCurrent() Then

            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "IsTimeStampCurrent"

    ''' <summary>
    ''' Determine if the timestamp of the record in the database is equal to the timestamp of rhte record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' Looks up the row by OldId together with the stamp this object holds, and the base
        ' overload decides from that filter. Example: OldId 15 with stamp A is current only while
        ' row 15 still carries stamp A.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#End Region

#Region "Delete"

    ' Delete Record.
    Public Overrides Function DeleteRecord(ByVal value As Object,
                                 ByVal broadCastEvents As Boolean,
                                 ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Error if we are trying to delete a record which hasn't been inserted into the database.
        If value.Equals(0) Then
            ' value.Equals(0) is true only for a boxed Integer 0; a Long 0 does not match, and
            ' Nothing throws NullReferenceException at this call.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " record where ProductToCustomerId has not been specified.")
        End If

        Dim deleteResult As IMethodResult

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            deleteResult = New MethodResult
            With deleteResult
                ' The provider receives EnforceDelete along with value and ignoreWarnings, and
                ' none of the local checks below run.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    .Result = IMethodResult.MethodResultStatus.Success
                Else
                    .Result = IMethodResult.MethodResultStatus.[Error]
                End If
            End With
            Return deleteResult

        End If

        Try

            ' Make sure the record exists in the database.
            deleteResult = OpenRecord(value)
            ' When the opened row's DeletedDate is earlier than the server's date and
            ' EnforceDelete is off, the method returns Success without running any delete command.
            If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                ' Always delete a record which has already been marked as deleted.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

            ' A call to DeleteRecordOK ensures that we don't break database integirty, it can also allow the configured class to live
            ' additional code to determine wether a record is okay to delete or not.
            deleteResult = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with ignoreWarnings fixed at True, not the caller's value.
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

            ' Delete Child records and then the parent record in one big transaction. If something goes wrong with the children then
            ' abort the delete of the parent.
            deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

            ' Delete
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The filter is cleared and set to the id, and the command comes from the base
                ' CreateDeleteDbCommand; the number of rows affected is not checked.
                Using dbCmdDelete As DbCommand = CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmdDelete)
                End Using
            End With
            ' RecordIsDeleted is set after the command runs, followed by the audit entry and the
            ' optional broadcast.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' Only a SqlException with the one Number tested below gets the constraint
            ' message from CoreApplication. Every other exception, SQL or not, falls through
            ' to the generic message.
            Dim message As String

            ' Check to see if the exception is thrown from a sql exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' Check if the error is a CONSTRAINT error.
                If DirectCast(ex, SqlClient.SqlException).Number = 547 Then

                    ' Create a custom error message for the user
                    message = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                    Return New MethodResult(message, ex)
                End If
            End If

            message = "Error Deleting 'Product To Customer' Record: " & ex.Message
            Return New MethodResult(message, ex)
        End Try

    End Function

    ' Delete Record.
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed; the provider's answer or the local checks below decide the final
        ' status.
        Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebApi Then
            With deleteResult
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                    ' OK.
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
            End With
            Return deleteResult
        End If

        Dim className As String = Me.ClassNameAsWords

        If Len(deleteResult.ErrorMessage) > 0 Then
            Return deleteResult
        ElseIf ignoreWarnings Then
            ' Locally, no rule adds messages to this fresh result, so it becomes Success either
            ' here or at the end.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
            If Len(deleteResult.WarningMessage) > 0 Then
                Return deleteResult
            End If
        End If

        deleteResult.Result = IMethodResult.MethodResultStatus.Success

        ' Assigning to the function name sets the value that the function returns.
        DeleteRecordOK = deleteResult

    End Function

    ' Delete Record.
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new ProductToCustomer built from the system arguments only,
        ' without this object's transaction.
        Return DeleteRecordsByIds(New ProductToCustomer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments carries only the default DeletedDate parameter from its
        ' constructor, and no events are broadcast.
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

    ' OPTIONAL
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                  ByVal broadCastEvents As Boolean,
                                                  ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No work required !

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product To Customer", ex)
        End Try

    End Function

#Region "Delete Records By ..."

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' When EnforceDelete is on, ClearFilterParameters runs on the new filter before the caller
        ' adds its id; otherwise the constructor's default parameter stays in place.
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

    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

#Region "ReActivate Record"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Do NOT reactivate child records which where logically deleted at the same time as the parent record.
        ' Child records which were deleted seperatly should be kept in their deleted state.

        ' Make sure this class has a 'DeletedDate' column.
        If FieldNames.DeletedDate.Length = 0 Then Return

        ' Make sure the Parent record is opened before calling ReActivateChildren.
        Dim DeleteDateTime As Date
        ' A separate instance is opened and saved, so this object's own row and state are left
        ' untouched.
        Dim objectClass As ProductToCustomer = New ProductToCustomer(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objectClass.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Make a note of the DeletedDate.
        DeleteDateTime = objectClass.DeletedDate.AddMinutes(-1) ' So that ReActivate all the related records deleted at the same time.

        ' Reset the DeletedDate, this marks the record as Active.
        objectClass.DeletedDate = Constants.EmptyDateValue
        ' SaveRecord runs the usual validation and timestamp check, so an invalid or stale record
        ' throws InvalidOperationException here.
        result = objectClass.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' ReActivateChildRecords does nothing for this class, so only the link row itself is
        ' restored.
        ReActivateChildRecords(value, DeleteDateTime)

    End Sub

#End Region

End Class
