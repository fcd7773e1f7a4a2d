' Maps each row of [dbo].[PaymentRunProductGroupDetails] onto a business object. A row pairs a
' payment run with a product group and carries a sales modifier and freight figures. The object
' holds one DataRow, mDataRow, and adds open, save, delete, reactivate, list and filter
' operations, plus read-only per-run totals queries against database views. Most data methods
' branch on mSysArgs.ClientType: web service and WCF clients hand the call to DalvaVanProvider,
' while other clients build SQL here and run it inside mDbTransaction. A save validates first,
' then runs an INSERT or an UPDATE chosen by mbIsNew, keyed by OldId and guarded by
' ConcurTimeStamp. The nested FilterArguments class supplies the WHERE parameters and starts with
' a default DeletedDate parameter that only ClearFilterParameters removes.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

''' <summary>
''' Each instance wraps one DataRow built from the table that mDataTableInit defines, and every
''' property reads and writes that row directly. Alongside the row the object tracks mbIsNew, OldId,
''' RecordIsDeleted, ReOpenRequired and EnforceDelete, and it keeps two lazily filled lookup objects
''' for the run and the group. SaveCheckedListData reuses the instance as a working record, so it
''' does not keep its loaded row across that call.
''' </summary>
<DataContract>
Public Class PaymentRunProductGroupDetails
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Constants/Attributes"
    ''' <summary>
    ''' DISPLAY_FIELDNAME is empty, as are DisplayMember and FindMember below, so no single column
    ''' serves as display text; ToString and UniqueDescription build that text from the run and the
    ''' group instead.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = ""
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, so it appears in messages built from
    ''' ClassNameAsWords, such as DeleteRecord's failure text for an unspecified ID.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Run Product Group Details"
    ''' <summary>
    ''' TableName returns this, and every FilterArguments property passes it as the table qualifier,
    ''' so all filter parameters built here refer to this bracketed, schema-qualified name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentRunProductGroupDetails]"
    ''' <summary>
    ''' Cache behind the PaymentRun property. It is created on the first read and reused for this
    ''' object's lifetime, and it is set back to Nothing only when opening a run fails.
    ''' </summary>
    Private _paymentRun As PaymentRun
    ''' <summary>
    ''' Cache behind the ProductGroup property, kept under the same rules as _paymentRun.
    ''' </summary>
    Private _productGroup As ProductGroup
    ''' <summary>
    ''' Only ValidateRecordUsingDatabase reads this. AddNew, Clone and a successful save do not
    ''' reset it, so once set it stays in force for every later insert through this instance,
    ''' including the rows that SaveCheckedListData adds.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' A failed IsTimeStampCurrent check uses this as its validation message. A stale row can also
    ''' surface as a ConcurrencyError status from SaveRecord when the UPDATE matches no rows, so
    ''' callers may see either form.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LEFT OUTER JOINs keep rows whose run or group cannot be found, with blank names. FetchList
    ''' uses INNER JOINs and leaves such rows out.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentRunProductGroupDetailsID,  PaymentRun.PaymentRunNumber As [Payment Run Payment Run Number],  ProductGroup.ProductGroupDescription As [Product Group Product Group Description] FROM [dbo].[PaymentRunProductGroupDetails] LEFT OUTER JOIN PaymentRun ON [dbo].[PaymentRunProductGroupDetails].PaymentRunID = PaymentRun.PaymentRunID LEFT OUTER JOIN ProductGroup ON [dbo].[PaymentRunProductGroupDetails].ProductGroupID = ProductGroup.ProductGroupID"
    ''' <summary>
    ''' ListAsDataTable appends this after the WHERE clause. Rows whose run or group is missing have
    ''' NULL names, and SQL Server sorts NULLs before other values in ascending order, so those rows
    ''' come first.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentRun.PaymentRunNumber, ProductGroup.ProductGroupDescription"
#End Region

    ''' <summary>
    ''' Lets base-class code obtain a filter of this record's type. The instance carries the default
    ''' DeletedDate parameter added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#Region "Generated Shared Helper Methods"
    ''' <summary>
    ''' Being Shared, this needs no instance, so names can be mapped before any record is opened.
    ''' Each string it returns is a column in mDataTableInit and FieldNames, which is the form the
    ''' SQL built from filter expressions needs.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Maps filterable property names to column names, keeping the columns' own spelling
        ' (OOTFreight, OOTFrieghtRate). Properties such as PaymentRun or ProductGroup are not
        ' columns and throw NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "PaymentRunProductGroupDetailsID"
            Case "PaymentRunId"
                Return "PaymentRunID"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "SalesModifier"
                Return "SalesModifier"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "OotFreight"
                Return "OOTFreight"
            Case "CalcValuePerUnit"
                Return "CalcValuePerUnit"
            Case "OotFrieghtRate"
                Return "OOTFrieghtRate"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' This record is not offered through the generic editing UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Any code that formats this object, such as string concatenation or a list control showing
    ''' it, goes through UniqueDescription. That can open the run and group records inside
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The first separator test never fires on an empty builder, so the result is "<run
            ' description>, <group description>". Reading either property can open records and
            ' throw if one cannot be opened.
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PaymentRun.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ProductGroup.UniqueDescription)
            ' Worked example: a run described as "R" and a group described as "G" give "R, G". If
            ' the run's description is empty, the second test also sees an empty builder, and the
            ' result is just "G".
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' This and ValueMember both return the identity key column. ID reads that same column, and
    ''' SaveRecord fills it from ReturnId after an insert.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentRunProductGroupDetailsID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentRunProductGroupDetailsID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ""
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
    ''' The key column defaults to 0 in mDataTableInit, so a row from AddNew already reads as 0. The
    ''' DBNull test matters for rows whose key was cleared through the setter below or loaded as
    ''' null.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' An unsaved or empty ID reads as 0, which OpenRecord and DeleteRecord treat as not
            ' specified.
            If IsDBNull(mDataRow("PaymentRunProductGroupDetailsID")) Then
                Return 0
            Else
                Return mDataRow("PaymentRunProductGroupDetailsID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both clear the key to DBNull, which the getter above then reports
            ' as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentRunProductGroupDetailsID") = DBNull.Value
                Return
            End If
            mDataRow("PaymentRunProductGroupDetailsID") = value
        End Set
    End Property

    ''' <summary>
    ''' The Required attribute cannot flag a missing run on an Integer, because the value is never
    ''' null. ValidateRecord's test for 0 is what rejects an unset run.
    ''' </summary>
    <System.ComponentModel.DisplayName("Payment Run")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "PaymentRunID")>
    <Required(ErrorMessage:="Payment Run is required")>
    <UIHint("DDLPaymentRuns")>
    <RadListFilter(True, 0)>
    Public Property PaymentRunId As Integer
        Get
            ' CInt throws InvalidCastException on DBNull, so a row with no PaymentRunID breaks
            ' this getter and everything that reads it, including the PaymentRun lookup and the
            ' save parameters.
            Return CInt(mDataRow("PaymentRunID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentRunID") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a PaymentRun kept in step with PaymentRunId. The first read creates the cache, and
    ''' later reads reopen it only when the ID differs. Setting PaymentRunId and then reading this
    ''' property therefore costs one OpenRecord, and further reads cost none.
    ''' </summary>
    Public ReadOnly Property PaymentRun As PaymentRun
        Get
            If _paymentRun Is Nothing Then
                ' The lookup shares this object's transaction, so it sees rows written but not yet
                ' committed in that transaction.
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If
            With _paymentRun
                ' Same caching as ProductGroup: reopen only when PaymentRunId changed, a blank
                ' record for -1, and the cache cleared plus ApplicationException when opening
                ' fails.
                If CInt(.ID) <> PaymentRunId Then
                    If PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        ' OpenRecord reloads the same cached instance in place, so a reference
                        ' that a caller kept from an earlier read now shows the newly opened run.
                        Dim result As IMethodResult = .OpenRecord(PaymentRunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' Callers get the cached instance itself. Changes they make to it stay visible to
            ' later reads of this property until PaymentRunId changes.
            Return _paymentRun
        End Get
    End Property

    ''' <summary>
    ''' As with PaymentRunId, Required cannot detect an unset Integer. ValidateRecord rejects both 0
    ''' and the column default of -1.
    ''' </summary>
    <System.ComponentModel.DisplayName("Product Group")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "ProductGroupID")>
    <Required(ErrorMessage:="Product Group is required")>
    <UIHint("DDLProductGroups")>
    <RadListFilter(True, 0)>
    Public Property ProductGroupId As Integer
        Get
            ' Same rule as PaymentRunId: CInt throws if the column holds DBNull.
            Return CInt(mDataRow("ProductGroupID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductGroupID") = value
        End Set
    End Property

    ''' <summary>
    ''' Works like PaymentRun. Because a new row's ProductGroupID is -1, reading this right after
    ''' AddNew gives a blank group without any query.
    ''' </summary>
    Public ReadOnly Property ProductGroup As ProductGroup
        Get
            If _productGroup Is Nothing Then
                _productGroup = New ProductGroup(mSysArgs, mDbTransaction)
                _productGroup.AddNew()
            End If
            With _productGroup
                ' The cached group is reopened only when ProductGroupId no longer matches it, so
                ' repeated reads cost no query.
                If CInt(.ID) <> ProductGroupId Then
                    ' -1 means no group: a blank ProductGroup is returned and no lookup is made.
                    If ProductGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductGroupId)
                        ' On failure the cache is dropped, so the next read tries again instead of
                        ' returning a stale record.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productGroup
        End Get
    End Property

    ''' <summary>
    ''' Held as Double in the row and sent as DbType.Double on save. The column default is 0, which
    ''' ValidateRecord rejects, so a new row cannot be saved until this is set.
    ''' </summary>
    <System.ComponentModel.DisplayName("Sales Modifier")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "SalesModifier")>
    <Required(ErrorMessage:="Sales Modifier is required")>
    Public Property SalesModifier As Double
        Get
            Return CDbl(mDataRow("SalesModifier"))
        End Get
        Set(ByVal value As Double)
            mDataRow("SalesModifier") = value
        End Set
    End Property

    ''' <summary>
    ''' The display format shows only day, month and a two-digit year. The time part is hidden
    ''' there, but DeleteRecord compares the full value against the server date.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            ' CDate throws on DBNull. AddNew and the column default both fill this column, so only
            ' a row loaded with a null DeletedDate reaches that case.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is stored as EmptyDateValue. Any other date marks the record
            ' deleted.
            If value = DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' DeleteRecord applies a different test: it treats the record as already deleted only
            ' when DeletedDate is before the server date. A future DeletedDate therefore sets
            ' RecordIsDeleted here, yet DeleteRecord still goes ahead with the delete.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' No save parameter is added for this column. Its in-memory value comes only from AddNew or
    ''' from loading a row.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The column has no default in mDataTableInit, so a row that did not come from AddNew
            ' may hold DBNull, and MinValue is returned for it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the stamp read with the record. IsTimeStampCurrent and the UPDATE's WHERE both compare
    ''' against it, and SaveRecord replaces it with the newly stored stamp after each successful
    ''' write.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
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
    ''' Held as Decimal and saved as DbType.Decimal. The column default is 0, and no validation
    ''' applies, so unlike SalesModifier a value of 0 is stored as given.
    ''' </summary>
    <System.ComponentModel.DisplayName("OOTFreight")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "OOTFreight")>
    <StringLength(12)>
    Public Property OotFreight As Decimal
        Get
            Return CDec(mDataRow("OOTFreight"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("OOTFreight") = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal like OotFreight, default 0, with no validation rule.
    ''' </summary>
    <System.ComponentModel.DisplayName("Calc Value Per Unit")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "CalcValuePerUnit")>
    <StringLength(12)>
    Public Property CalcValuePerUnit As Decimal
        Get
            Return CDec(mDataRow("CalcValuePerUnit"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("CalcValuePerUnit") = value
        End Set
    End Property

    ''' <summary>
    ''' Named to match the OOTFrieghtRate column. GetPropertysFieldName, FieldNames, mDataTableInit
    ''' and the save parameters all use that spelling, so a rename must change all of them together.
    ''' </summary>
    <System.ComponentModel.DisplayName("OOTFrieght Rate")>
    <RadPropertyKey("[dbo].[PaymentRunProductGroupDetails]", "OOTFrieghtRate")>
    <StringLength(12)>
    Public Property OotFrieghtRate As Decimal
        Get
            Return CDec(mDataRow("OOTFrieghtRate"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("OOTFrieghtRate") = value
        End Set
    End Property
#End Region

#Region "Generated New, Init and Clone"
    ''' <summary>
    ''' Resets this object to an unsaved record: mbIsNew makes the next save an INSERT, and an OldId
    ''' of 0 targets no stored row. The _paymentRun and _productGroup caches are kept, because their
    ''' getters reopen once the IDs differ. SkipDbUniquesness and EnforceDelete are left as they
    ''' were.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The new row takes the defaults set in mDataTableInit: 0 for the key, run, modifier and
        ' freight columns, and -1 for the group.
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this client-clock value exists only
        ' in memory. Reopening the record shows whatever the table stores.
        mDataRow("CreatedDateTime") = DateTime.Now()
        ' Written to the row directly, not through the DeletedDate setter. RecordIsDeleted was
        ' already cleared above, so the two agree.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy in place: the same object and DataRow now stand
    ''' for a new row. DeletedDate and RecordIsDeleted are not touched, so cloning a soft-deleted
    ''' record gives a copy that is still marked deleted.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        ' The copy keeps every other column, including PaymentRunID, ProductGroupID and
        ' ConcurTimeStamp. Saving it unchanged inserts a second row for the same pair. The
        ' uniqueness check then finds the original (Id <> 0 excludes nothing) and rejects it,
        ' unless the pair is changed or SkipDbUniquesness is set.
        mDataRow("PaymentRunProductGroupDetailsID") = 0

    End Sub
#End Region

#Region "Open/Exists"
    ''' <summary>
    ''' Passes the caller's filter to the base class as given, so any parameters it holds apply, the
    ''' default DeletedDate one included.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as not existing. Nothing becomes Id = 0 through CInt.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                ' Clearing first removes the default DeletedDate parameter, so a soft-deleted row
                ' with this ID still counts as existing.
                .ClearFilterParameters()
                ' CInt throws on a value that cannot be converted, such as a non-numeric string,
                ' before any query runs.
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' The template row comes from a separate instance, so this object's own row and state stay
    ''' untouched. The base overload receives the caller's row, the template and the ten column
    ''' names from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance supplies a blank row carrying every column default from mDataTableInit.
        Dim newRow As System.Data.DataRow = New PaymentRunProductGroupDetails(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup, typed as Integer. The base class decides which column
    ''' the code is matched against.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' FieldNames.ToArray builds a new array on each call, so a caller can change the result
    ''' without affecting later calls.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is also 0, so a missing value fails here instead of querying.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                ' Clearing drops the default DeletedDate parameter, so soft-deleted rows open too.
                ' DeleteRecord and ReActivateRecord rely on this to load rows that are already
                ' deleted.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the row for one run and group pair. The filter is cleared first, so a soft-deleted row
    ''' for the pair can also be opened.
    ''' </summary>
    Public Function OpenRecordByPaymentRunIdProductGroupId(ByVal paymentRunId As Integer, ByVal productGroupId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId("=") = paymentRunId
            .ProductGroupId("=") = productGroupId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Like OpenRecordByPaymentRunIdProductGroupId, this clears the filter first, so a pair that
    ''' exists only as a soft-deleted row still returns True.
    ''' </summary>
    Public Function RecordExistsForPaymentRunIdProductGroupId(ByVal paymentRunId As Integer, ByVal productGroupId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId("=") = paymentRunId
            .ProductGroupId("=") = productGroupId
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region "Save"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before saving, so audit and broadcast report an add for an insert
        ' even though mbIsNew is cleared afterwards.
        Dim action As IObjectEvents.zalbeRexAction
        ' Only the local write path reads this. It is set to Success there, or replaced in the
        ' Catch.
        Dim result As IMethodResult = New MethodResult()
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.rsAdd
        Else
            action = IObjectEvents.zalbeRexAction.rsEdit
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole save to DalvaVanProvider, including validation. Events
            ' are broadcast only when the remote save succeeds.
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Dim remoteResult As New MethodResult()
                ' On failure the status is RemoteError, and the provider's message travels in
                ' remoteResult.ErrorMessage. This branch does not update mbIsNew, OldId or the
                ' row.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.RemoteError
                End If
                Return remoteResult
            ' On the local path ReOpenRequired is reset first, so a flag left by an earlier
            ' concurrency failure does not carry into this attempt.
            Case Else
                ReOpenRequired = False
                ' ValidateRecord returns a new list, and ValidateRecordUsingDatabase appends to
                ' it. The database checks therefore run even when the field checks have already
                ' failed, and the caller gets every error in one list.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Validation, the uniqueness query and the timestamp check all run before anything
                ' is written. Any error returns with the database untouched.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    ' A save with nothing changed returns Success without writing, leaving
                    ' mbIsNew, OldId and the timestamp as they were.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' mbIsNew is passed as bIsInsert, so the statement text and the timestamp
                        ' parameter's direction come from the same flag.
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' UPDATE's WHERE also requires the ConcurTimeStamp read with the record,
                        ' so zero affected rows means another save changed or removed the row
                        ' since it was loaded. The caller gets ConcurrencyError, and
                        ' ReOpenRequired tells it to reload before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        If mbIsNew Then
                            ' ReturnId is the output that the INSERT batch fills from
                            ' SCOPE_IDENTITY. Storing it makes ID, and OldId below, point at the
                            ' new row.
                            mDataRow("PaymentRunProductGroupDetailsID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The new timestamp must replace the old one, or the next UPDATE from
                            ' this object would match zero rows and report a concurrency error
                            ' against its own earlier save.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        ' Auditing runs before AcceptChanges, while the DataRow still holds both
                        ' its original and current versions.
                        SaveRecordAudit(action)
                        ' AcceptChanges turns the row's current values into its originals, so the
                        ' next set of edits starts from what was just stored.
                        mDataRow.AcceptChanges()
                        ' The broadcast comes after the audit and AcceptChanges, so listeners see
                        ' the row with its new key and timestamp already in place.
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        ' From here on the object counts as an existing record. The next save is
                        ' an UPDATE aimed at this ID.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        result = New MethodResult("Error Saving Payment Run Product Group Details", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list edit for one parent. Each checked child gets a pair row if none
    ''' matches, and each unchecked child has its matching pair rows deleted. The work runs on this
    ''' instance, so afterwards it holds the last record added, not what it held before the call.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim parentIdValue As Integer
        Dim childId As Integer
        Dim filterArgs As FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.RemoteError
                End If
                Return remoteResult
            Case Else
                ' parentId must convert to Integer. CInt throws otherwise, before any row is
                ' touched.
                parentIdValue = CInt(parentId)
                filterArgs = New FilterArguments()
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        childId = CInt(checkedValues(i))
                        ' The filter is cleared on every pass, so the previous child's values and
                        ' the default DeletedDate parameter do not apply. A pair that exists only
                        ' as a soft-deleted row therefore counts as present and is not added
                        ' again.
                        .ClearFilterParameters()
                        ' parentObjectTypeName decides which side parentId fills: under
                        ' "PaymentRun" the child values are group IDs, and under "ProductGroup"
                        ' they are run IDs.
                        Select Case parentObjectTypeName
                            Case "PaymentRun"
                                .PaymentRunId("=") = parentIdValue
                                .ProductGroupId("=") = childId
                            Case "ProductGroup"
                                .ProductGroupId("=") = parentIdValue
                                .PaymentRunId("=") = childId
                        End Select
                        ' A checked pair gets a row only when none matches the filter, so repeated
                        ' checked values create nothing extra. Each new row starts from AddNew, so
                        ' SalesModifier and the freight values hold their column defaults when
                        ' saved.
                        If Not RecordExists(filterArgs) Then
                            ' Each AddNew replaces this object's row, so only the last saved
                            ' record remains on the instance after the loop.
                            AddNew()
                            ' The IDs are read back from the filter so that either parent type
                            ' fills the right property.
                            PaymentRunId = .PaymentRunId("=")
                            ProductGroupId = .ProductGroupId("=")
                            ' Saved without broadcasting. The first failed save stops the loop,
                            ' and rows saved before it stay saved.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        childId = CInt(unCheckedValues(i))
                        ' Cleared for the same reason as in the checked loop, so the pair filter
                        ' matches rows whatever their DeletedDate.
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "PaymentRun"
                                .PaymentRunId("=") = parentIdValue
                                .ProductGroupId("=") = childId
                            Case "ProductGroup"
                                .ProductGroupId("=") = parentIdValue
                                .PaymentRunId("=") = childId
                        End Select
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' DeleteRecord calls on it also skip the already-deleted shortcut.
                            EnforceDelete = True
                            ' The delete receives the pair filter rather than an ID. Events are
                            ' not broadcast and warnings are ignored, as with the saves in the
                            ' checked loop, which also skip broadcasting.
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                ' Success comes only after both loops finish. An empty checked or unchecked array
                ' simply skips its loop.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Text and parameters are built in two steps. CreateInsertDbCommand or CreateUpdateDbCommand
    ''' supplies the SQL, and SaveRecordDbCommandCreateAddParameters then adds the value and output
    ''' parameters that both statements share.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder()
        ' The seven listed columns match the seven value parameters added in
        ' SaveRecordDbCommandCreateAddParameters. The key, CreatedDateTime and ConcurTimeStamp are
        ' left out, so the table supplies their stored values.
        sb.Append("INSERT INTO [dbo].[PaymentRunProductGroupDetails](")
        sb.Append("PaymentRunID")
        sb.Append(", ProductGroupID")
        sb.Append(", SalesModifier")
        sb.Append(", DeletedDate")
        sb.Append(", OOTFreight")
        sb.Append(", CalcValuePerUnit")
        sb.Append(", OOTFrieghtRate")
        sb.Append(") VALUES(")
        sb.Append(" @PaymentRunID")
        sb.Append(", @ProductGroupID")
        sb.Append(", @SalesModifier")
        sb.Append(", @DeletedDate")
        sb.Append(", @OOTFreight")
        sb.Append(", @CalcValuePerUnit")
        sb.Append(", @OOTFrieghtRate")
        ' SCOPE_IDENTITY returns only the identity created by this statement's scope, so
        ' identities generated elsewhere, for example by triggers, do not leak into ReturnId. The
        ' same batch also reads back the new ConcurTimeStamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunProductGroupDetails] WHERE PaymentRunProductGroupDetailsID= SCOPE_IDENTITY()")
        ' Only the SQL text is set here. The parameters, including @ReturnId and @ConcurTimeStamp,
        ' are added afterwards.
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder()
        sb.Append("UPDATE [dbo].[PaymentRunProductGroupDetails] SET ")
        ' SaveRecordUpdateSQLGet supplies the SET list from the base class. Its placeholders must
        ' match the parameter names added in SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        ' The row is found by OldId, not by the current ID column, so the update always targets
        ' the row this object was loaded from or last saved as. The timestamp match makes the
        ' update a no-op when another save has changed the row.
        sb.Append(" WHERE PaymentRunProductGroupDetailsID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the UPDATE, this SELECT reads the row's new stamp into @ConcurTimeStamp and copies
        ' @WhereId into @ReturnId, so the insert and update batches return the same two outputs.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunProductGroupDetails] WHERE PaymentRunProductGroupDetailsID=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' OldId is 0 only for unsaved records, and those take the INSERT path instead. After a
        ' load through RecordData or a successful save, it equals the row's ID.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' Values come through the typed properties, so their conversions apply here. A DBNull in
    ''' PaymentRunID, ProductGroupID, SalesModifier or DeletedDate raises InvalidCastException,
    ''' which SaveRecord's Catch turns into an error result.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, PaymentRunId)
        myDb.AddInParameter(myDbCommand, "ProductGroupID", DbType.Int32, ProductGroupId)
        myDb.AddInParameter(myDbCommand, "SalesModifier", DbType.Double, Me.SalesModifier)
        ' DeletedDate is sent as read, so a record that is not deleted stores EmptyDateValue
        ' rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "OOTFreight", DbType.Decimal, OotFreight)
        myDb.AddInParameter(myDbCommand, "CalcValuePerUnit", DbType.Decimal, CalcValuePerUnit)
        myDb.AddInParameter(myDbCommand, "OOTFrieghtRate", DbType.Decimal, OotFrieghtRate)
        ' On insert the timestamp is output only, because no stored value exists yet. On update it
        ' is InputOutput: it carries the loaded value into the WHERE and brings back the new
        ' value.
        Dim timeStampParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Callers here pass mbIsNew as bIsInsert, and SaveRecordDbCommandCreate picks the INSERT
        ' or UPDATE text from mbIsNew. The parameter direction must agree with that choice, or the
        ' UPDATE's WHERE would compare against an unset timestamp.
        If bIsInsert Then
            timeStampParam.Direction = ParameterDirection.Output
        Else
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an Int32 output for both statements. SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Zero is never valid for PaymentRunId, ProductGroupId or SalesModifier. A SalesModifier of 0
    ''' is treated as not specified, so it can never be stored through SaveRecord.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)()
        ' Only 0 is rejected for the run. For the group, -1, its column default, is rejected as
        ' well.
        If PaymentRunId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
        End If
        If ProductGroupId = 0 OrElse ProductGroupId = -1 Then
            errors.Add(New ValidateRecordResult("ProductGroupID", "Product Group must be specified."))
        End If
        ' This is an exact Double comparison: 0 fails, while any nonzero value passes, even 0.0001
        ' or a negative one.
        If Me.SalesModifier = 0 Then
            errors.Add(New ValidateRecordResult("SalesModifier", "Sales Modifier must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Appends to the caller's list, so SaveRecord gets field and database errors together. Worked
    ''' example: saving an existing record with ID 57, run 3 and group 9 counts the rows with run 3,
    ''' group 9 and an ID other than 57. Any count above 0 rejects the save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' SkipDbUniquesness only skips the check for new records; edits are always checked. The
        ' pair (PaymentRunID, ProductGroupID) must be unique among rows other than this one.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As New FilterArguments()
            filterArgs.PaymentRunId("=") = PaymentRunId
            filterArgs.ProductGroupId("=") = ProductGroupId
            ' Excluding this row's own ID means that re-saving a record that already exists does
            ' not find itself as a duplicate.
            filterArgs.Id("<>") = CInt(ID)
            Dim count As Integer
            ' The FilterArguments constructor adds the default DeletedDate parameter, so this
            ' count runs with that parameter in place.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PaymentRunProductGroupDetailsID) AS Tally FROM [dbo].[PaymentRunProductGroupDetails] ")
                count = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If count > 0 Then
                ' The error is attached to the key column name rather than to either ID field.
                errors.Add(New ValidateRecordResult("PaymentRunProductGroupDetailsID", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' The timestamp check runs even when the uniqueness check is skipped.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The literal "ConcurTimeStamp" is never empty, so the Else branch always runs and the stamp
    ''' is always checked against the database.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                ' OldId is used rather than ID, matching the UPDATE's @WhereId, so the check looks
                ' at the row the save will target. Clearing the filter first lets a soft-deleted
                ' row be checked too.
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Deletes one record by ID. Remote clients pass the call to DalvaVanProvider. Local clients
    ''' open the row, run DeleteRecordOK and DeleteChildren, execute the delete command, then audit
    ''' and broadcast. Any exception on the local path becomes a failed result instead of
    ''' propagating.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Only a boxed Integer 0 equals 0 here. Other zero types such as a Long or the string "0"
        ' go on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentRunProductGroupDetailsID has not been specified.")
        Else
            Dim result As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                    result = New MethodResult()
                    ' The provider receives ignoreWarnings and EnforceDelete as they stand. Its
                    ' message comes back through result.ErrorMessage, and the broadcast uses the
                    ' caller's value.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                        End If
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        result.Result = IMethodResult.MethodResultStatus.RemoteError
                    End If
                    Return result
                Case Else
                    Try
                        ' The record is opened first so that DeletedDate and the audit reflect the
                        ' stored row.
                        result = OpenRecord(value)
                        ' A record whose DeletedDate is already before the server date counts as
                        ' deleted. Unless EnforceDelete is set, the call reports Success without
                        ' touching the database again.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' Warnings are always ignored here, whatever the caller passed. Only an
                        ' error message from DeleteRecordOK stops the delete.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' DeleteChildren receives the ID as an Integer together with the caller's
                        ' flags. In this class it returns Success, so this step does not stop the
                        ' delete.
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        Dim filterArgs As New FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        ' The command comes from the base CreateDeleteDbCommand with an ID-only
                        ' filter, and the Using block disposes of it once it has run.
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        ' Set only after the command has run, so an exception from the command
                        ' leaves RecordIsDeleted unchanged.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            ' The broadcast uses the value passed in, which keeps it correct if
                            ' the row no longer has a usable ID.
                            Broadcast(IObjectEvents.zalbeRexAction.rsDelete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SqlExceptions with this error code get the foreign-key constraint
                        ' message. Any other failure gets the generic text including ex.Message.
                        If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'Payment Run Product Group Details' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' Reports whether the record may be deleted. Remote clients get the provider's answer along
    ''' with its error and warning messages. The local branch runs no checks of its own and only
    ''' weighs the messages already on result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else
                ' An error message blocks even when warnings are ignored. A warning blocks only
                ' when ignoreWarnings is False. Without either, the result is Success.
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
    ''' Hands the IDs and flags to the base overload, together with a fresh instance of this class
    ''' as the object that does the work.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentRunProductGroupDetails(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' A fresh filter still has the default DeletedDate parameter. No events are broadcast and
        ' warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables, so this always succeeds.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Run Product Group Details", ex)
        End Try
    End Function

    ''' <summary>
    ''' Shared by DeleteRecordsByPaymentRunId and DeleteRecordsByProductGroupId. EnforceDelete is
    ''' read at each call, so a value left set earlier, for example by SaveCheckedListData, changes
    ''' these deletes too.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        ' With EnforceDelete the default DeletedDate parameter is cleared, so the delete filter
        ' does not narrow by DeletedDate.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every row for one run through the base DeleteRecordsByFilterArguments with the
    ''' caller's flags. DeleteRecordsByProductGroupId does the same for one group.
    ''' </summary>
    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentRunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The literal "DeletedDate" is never empty, so the body always runs.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            ' A separate instance is used, so this object's row is not reloaded or altered by
            ' reactivation. Failures throw ApplicationException instead of returning a result.
            Dim record As New PaymentRunProductGroupDetails(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' The child cut-off is set one minute before the parent's deletion time to allow a
            ' small window. For example, a parent deleted at 10:30 passes 10:29 to
            ' ReActivateChildRecords.
            Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
            ' Assigned through the setter, so the reopened record's RecordIsDeleted is cleared
            ' too.
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The save goes through full validation. If the pair check finds another row for the
            ' same run and group, or the modifier is 0, the save fails and ApplicationException
            ' carries its message.
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' ReActivateChildRecords is empty in this class, so reactivation for this table ends
            ' with the saved record.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate, matching DeleteChildren.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region

#Region "Lists"
    ''' <summary>
    ''' Uses a fresh filter, so the default DeletedDate parameter applies.
    ''' ListAsPaymentRunProductGroupDetailss() passes Nothing instead and adds no such parameter.
    ''' </summary>
    Public Function PaymentRunProductGroupDetailss() As IQueryable(Of PaymentRunProductGroupDetails)
        Return PaymentRunProductGroupDetailss(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each row becomes its own instance sharing mDbTransaction and is loaded with
    ''' OpenRecordByDataRow.
    ''' </summary>
    Private Function PaymentRunProductGroupDetailss(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentRunProductGroupDetails)
        Dim list As New List(Of PaymentRunProductGroupDetails)()
        Dim table As DataTable
        Dim item As PaymentRunProductGroupDetails
        Dim selectSql As String = "SELECT  PaymentRunProductGroupDetailsID, PaymentRunID, ProductGroupID, SalesModifier, DeletedDate, CreatedDateTime, ConcurTimeStamp, OOTFreight, CalcValuePerUnit, OOTFrieghtRate FROM [dbo].[PaymentRunProductGroupDetails]"
        ' whereSql stays empty here, and the filter reaches CreateCommand as filterArgs.
        ' ListAsDataTable, by contrast, first turns the filter into WHERE text with
        ' CreateWhereFromArrayList.
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As System.Data.DataRow In table.Rows
            item = New PaymentRunProductGroupDetails(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        ' The rows are read once into memory. Further LINQ on the result filters that array and
        ' does not reach SQL.
        Return list.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' The default list uses a fresh filter, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Remote clients receive the provider's table as it is. Local clients get the LIST_SQL
    ''' columns, with run and group names joined in and rows with missing lookups kept.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the default (empty) OptionalStringArgument is supported. Any other value
                ' throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Makes no client-type check of its own. The SQL is built here and handed to the base
    ''' overload, and the rows carry the columns [ID] and [Payment Run].
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' Only the payment run number is shown, so two groups in the same run appear with
                ' the same text.
                selectSql = "SELECT  [dbo].[PaymentRunProductGroupDetails].PaymentRunProductGroupDetailsID As [ID], [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run] FROM [dbo].[PaymentRunProductGroupDetails]  LEFT OUTER JOIN [dbo].[PaymentRun] ON [dbo].[PaymentRunProductGroupDetails].PaymentRunID = [dbo].[PaymentRun].PaymentRunID"
                orderBySql = " ORDER BY dbo.PaymentRun.PaymentRunNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' GetMappedFieldNames is applied to the two column names before IsRecordUniqueInDataTable
    ''' compares the row with the rest of datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' Same pair rule as ValidateRecordUsingDatabase, applied to rows already in a DataTable.
        Dim uniqueFields() As String = {"PaymentRunID", "ProductGroupID"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in whatever order the server chooses.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' The INNER JOINs drop rows whose run or group cannot be found. PaymentRunID and
    ''' ProductGroupID in the result come from the joined tables, not from the details row.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter becomes a fresh FilterArguments, which still carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim selectSql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[PaymentRunProductGroupDetails].PaymentRunProductGroupDetailsID AS [ID], [dbo].[PaymentRun].PaymentRunID, [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run], [dbo].[ProductGroup].ProductGroupID, [dbo].[ProductGroup].ProductGroupDescription AS [Product Group], [dbo].[PaymentRunProductGroupDetails].SalesModifier AS [Sales Modifier], [dbo].[PaymentRunProductGroupDetails].DeletedDate AS [Deleted Date], [dbo].[PaymentRunProductGroupDetails].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentRunProductGroupDetails].OOTFreight AS [OOTFreight], [dbo].[PaymentRunProductGroupDetails].CalcValuePerUnit AS [Calc Value Per Unit], [dbo].[PaymentRunProductGroupDetails].OOTFrieghtRate AS [OOTFrieght Rate] FROM [dbo].[PaymentRunProductGroupDetails]  INNER JOIN dbo.[PaymentRun] ON [dbo].[PaymentRunProductGroupDetails].[PaymentRunID] = dbo.[PaymentRun].[PaymentRunID] INNER JOIN dbo.[ProductGroup] ON [dbo].[PaymentRunProductGroupDetails].[ProductGroupID] = dbo.[ProductGroup].[ProductGroupID]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' No named fetch is defined locally, so every fetchName throws SystemException for local
    ''' clients. Remote clients get whatever the provider returns.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Local clients get False, with errmsg naming the method, because no generic operations are
    ''' defined here.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: local clients get False, with errMsg naming fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so unlike PaymentRunProductGroupDetailss() no default
    ''' DeletedDate parameter is supplied.
    ''' </summary>
    Public Function ListAsPaymentRunProductGroupDetailss() As List(Of PaymentRunProductGroupDetails)
        Return ListAsPaymentRunProductGroupDetailss(CType(Nothing, IFilterArguments))
    End Function

    ''' <summary>
    ''' Runs the same query and loading as PaymentRunProductGroupDetailss, but returns a List that
    ''' callers can add to or sort.
    ''' </summary>
    Private Function ListAsPaymentRunProductGroupDetailss(ByVal filterArgs As IFilterArguments) As List(Of PaymentRunProductGroupDetails)
        Dim list As New List(Of PaymentRunProductGroupDetails)()
        Dim table As DataTable
        Dim item As PaymentRunProductGroupDetails
        Dim selectSql As String = "SELECT  PaymentRunProductGroupDetailsID, PaymentRunID, ProductGroupID, SalesModifier, DeletedDate, CreatedDateTime, ConcurTimeStamp, OOTFreight, CalcValuePerUnit, OOTFrieghtRate FROM [dbo].[PaymentRunProductGroupDetails]"
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As System.Data.DataRow In table.Rows
            item = New PaymentRunProductGroupDetails(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    Public Function PaymentRunProductGroupDetailssByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        ' Keeps rows whose DeletedDate is on or after the given date. The same rule applies to
        ' every ByX list and count below.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return PaymentRunProductGroupDetailss(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Takes the same two conditions as the IQueryable version and returns them as a List.
    ''' </summary>
    Public Function ListAsPaymentRunProductGroupDetailssByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return ListAsPaymentRunProductGroupDetailss(filterArgs)
    End Function

    ''' <summary>
    ''' Both conditions go to FetchListForComboControl, so the combo shows only the run number for
    ''' each matching row.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counterpart of PaymentRunProductGroupDetailssByPaymentRunId, with ProductGroupID in place of
    ''' PaymentRunID. The three methods after it mirror the other ByPaymentRunId forms in the same
    ''' way.
    ''' </summary>
    Public Function PaymentRunProductGroupDetailssByProductGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductGroupId("=") = value
        Return PaymentRunProductGroupDetailss(filterArgs)
    End Function

    Public Function ListAsDataTableByProductGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentRunProductGroupDetailssByProductGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductGroupId("=") = value
        Return ListAsPaymentRunProductGroupDetailss(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductGroupId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Only the DeletedDate condition is set, so every run and group is included. Worked example:
    ''' passing the start of day D keeps rows whose DeletedDate falls on D or later.
    ''' </summary>
    Public Function PaymentRunProductGroupDetailssByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PaymentRunProductGroupDetailss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentRunProductGroupDetailssByDeletedDate(ByVal value As DateTime) As List(Of PaymentRunProductGroupDetails)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentRunProductGroupDetailss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The base RecordCount counts rows with the same two conditions as the ByPaymentRunId lists.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductGroupId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductGroupId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. NewCommon below is
    ''' where this class adds its own settings.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                   ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base setup runs first, so these two values are applied after anything the base assigns.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = PaymentRunProductGroupDetails.ClassNameToText
        ' Marks the class as soft-deleting through DeletedDate.
        UsesDeletedDate = True

    End Sub
#End Region

#Region "Data Row"
    ''' <summary>
    ''' Same text as FieldNames.OpenRecordSelect and the list loaders' select. Changing only one of
    ''' them would load rows with different columns.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentRunProductGroupDetailsID, PaymentRunID, ProductGroupID, SalesModifier, DeletedDate, CreatedDateTime, ConcurTimeStamp, OOTFreight, CalcValuePerUnit, OOTFrieghtRate FROM [dbo].[PaymentRunProductGroupDetails]"
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary with DataRowToRecordData. The setter writes a
    ''' dictionary into the row and then rebuilds OldId, mbIsNew and RecordIsDeleted from the new
    ''' values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' NewData supplies a row when none exists yet, so a dictionary can be applied to
                ' an object that was never opened or reset with AddNew.
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A record loaded through RecordData is new only when its ID column is 0. OldId is
            ' taken from the same row so a later save updates that row.
            mbIsNew = (CInt(mDataRow("PaymentRunProductGroupDetailsID")) = 0)
            ' RecordIsDeleted must follow DeletedDate here, because the DeletedDate setter is
            ' bypassed when the row is filled directly.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Columns and defaults here must stay in step with FieldNames, GetOpenRecordSelect and the
        ' INSERT and UPDATE texts. Adding a column means changing all of them.
        mDataTable = New DataTable()
        With mDataTable
            Dim col As New DataColumn("PaymentRunProductGroupDetailsID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PaymentRunID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ProductGroupID", GetType(Integer))
            ' ProductGroupID defaults to -1, which the ProductGroup property answers with a blank
            ' group instead of opening a record. PaymentRunID defaults to 0, which ValidateRecord
            ' rejects.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("SalesModifier", GetType(Double))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            ' CreatedDateTime is the only column given no default here.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("OOTFreight", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("CalcValuePerUnit", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("OOTFrieghtRate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
        End With
    End Sub
#End Region

#Region "Payment Run Totals"
    Public Function GetTotalPackedKGSForPaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        ' The totals methods group and order by ProductGroupCode, so their tables can be lined up
        ' by code. ISNULL turns an all-null sum into 0.
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Packed),0) as Packed From vw_ProductGroupPackedKGS "
        Dim parameters As New List(Of IFilterParameter)()
        ' Every totals method filters on a PaymentRunID column, so each view it queries must
        ' expose one.
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            ' CreateCommand receives the parameter list, the WHERE text built from that list, and
            ' the GROUP BY and ORDER BY tail.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Units per group code from the internal sales view for the run.
    ''' </summary>
    Public Function GetTotalInternalSalesForPaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Units),0) as Units From vw_InternalSalesKgs "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetTotalInternalSalesValueForPaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        ' There is no GROUP BY here, so the rows come as the view holds them, one per view row,
        ' rather than summed per code.
        Dim selectSql As String = "SELECT ProductGroupCode,  isnull(Value,0) as Value FROM vw_PaymentRunInternalSalesValue "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, "  Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Value per group code from the internal sales costs view, returning it in a column named
    ''' Value.
    ''' </summary>
    Public Function GetTotalInternalSalesCostsForPaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "SELECT     ProductGroupCode, isnull(Sum(Value),0) as Value FROM    vw_InternalSalesCostsByProductGroup "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " Group By ProductGroupCode  Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same shape as GetTotalDespatchedKGSForPaymentRunByProductGroup, but reads the invoice-object
    ''' despatch view.
    ''' </summary>
    Public Function GetTotalDespatchedKGSForPaymentRunByProductGroupFromInvoiceObject(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Despatched),0) as Despatched From vw_ProductGroupDespatchedKgsInvoiceObject "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Despatched per group code for the run. Both despatched methods return a Despatched
    ''' column in the same layout.
    ''' </summary>
    Public Function GetTotalDespatchedKGSForPaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Despatched),0) as Despatched From vw_ProductGroupDespatchedKgs "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums StockBalance per group code and returns it in a column named Balance.
    ''' </summary>
    Public Function GetStockBalancePaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(StockBalance),0) as Balance From vw_ProductGroupStockBalanceKGs "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds the run whose StartDate is on or before the day before the current run's start and
    ''' whose EndDate is after that day. The time of day is kept by AddDays. If no run matches, 0 is
    ''' returned.
    ''' </summary>
    Public Function GetLastPaymentRunID(ByVal nCurrentRunStartDate As DateTime) As Integer
        Dim selectSql As String = "Select PaymentRunID From PaymentRun "
        Dim parameters As New List(Of IFilterParameter)()
        ' Worked example: if the current run starts at midnight on day D, both conditions compare
        ' against midnight on day D-1. A run from day D-10 to 18:00 on day D-1 matches. A run that
        ' ended exactly at midnight on day D-1 does not, because EndDate must be strictly later.
        parameters.Add(New FilterParameter("PaymentRun", "StartDate", DbType.DateTime, nCurrentRunStartDate.AddDays(-1), "<=", "StartDate"))
        parameters.Add(New FilterParameter("PaymentRun", "EndDate", DbType.DateTime, nCurrentRunStartDate.AddDays(-1), ">", "EndDate"))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, "")
                ' The query has no ORDER BY, so if several runs match, it does not fix which
                ' PaymentRunID comes back.
                Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
        Catch ex As Exception
            ' Unlike the other totals methods, errors here are shown through ShowErr and return 0
            ' instead of being thrown to the caller.
            mSysArgs.ShowErr(Me, ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sums StockBalanceValue per group code and returns it as BalanceValue.
    ''' </summary>
    Public Function GetStockBalanceValuePaymentRunByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(StockBalanceValue),0) as BalanceValue From vw_ProductGroupStockBalanceValue "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Value per group code from the invoice-object income view named in viewName.
    ''' </summary>
    Public Function GetOrderIncomeByProductGroupFromInvoiceObject(ByVal nPaymentRunID As Integer) As DataTable
        Dim viewName As String = "vw_ProductGroupIncomeByDespatchDateInvoiceObject"
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Value),0) as Value From  " & viewName
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetOrderIncomeByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim viewName As String = String.Empty
        ' The registry setting chooses whether income is taken by despatch date or from the income
        ' value view. GetOrderIncomeByProductGroupFromInvoiceObject always uses the despatch-date
        ' view.
        If Registry.AppReg(mSysArgs).SalesOnDespacthDate Then
            viewName = "vw_ProductGroupIncomeByDespatchDate"
        Else
            viewName = "vw_ProductGroupIncomeValue"
        End If
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Value),0) as Value From  " & viewName
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums CreditValue per group code and returns it under the name Value.
    ''' </summary>
    Public Function GetCreditValuesByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(CreditValue),0) as Value From vw_ProductGroupCreditValue "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Value per group code from the write-offs view.
    ''' </summary>
    Public Function GetWriteOffValuesByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        Dim selectSql As String = "Select ProductGroupCode, Isnull(Sum(Value),0) as Value From vw_ProductGroupWriteOffsValue "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetSalesModifierByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        ' One row per details record in the run, giving that group's stored SalesModifier.
        Dim selectSql As String = "SELECT     dbo.ProductGroup.ProductGroupCode, dbo.PaymentRunProductGroupDetails.SalesModifier FROM         dbo.PaymentRunProductGroupDetails INNER JOIN dbo.ProductGroup ON dbo.PaymentRunProductGroupDetails.ProductGroupID = dbo.ProductGroup.ProductGroupID "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetOOTByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        ' There is no ISNULL here, so a group whose values are all null comes back as DBNull and
        ' callers must allow for it.
        Dim selectSql As String = "SELECT     ProductGroupCode, SUM(Value) AS OOTFrieght FROM vw_FreightCharges "
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, "GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per despatch cost from the view, giving the run, group, despatch and pack
    ''' type identifiers alongside Quantity and Cost.
    ''' </summary>
    Public Function GetDespatchCostsByProductGroup(ByVal paymentRunId As Integer) As DataTable
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, paymentRunId))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            ' These are row-level despatch costs with no grouping and no ordering.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, "SELECT  PaymentRunID , ProductGroupID, ProductGroupCode, DespatchID, DespatchRef, Quantity, DespatchCostId, Cost, PackTypeId, PackTypeCode FROM  dbo . vw_FreightDespatchCosts ", whereSql, "")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetDeductionsByProductGroup(ByVal nPaymentRunID As Integer, ByVal nChargeMethodID As Integer) As DataTable
        ' There is no ISNULL here, so a group whose values are all null comes back as DBNull. A
        ' nChargeMethodID of 0 adds no charge-method filter and includes every method.
        Dim selectSql As String = "SELECT ProductGroupCode, Sum(Value) as Value FROM vw_ProductGroupDeductions"
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        ' 0 means all charge methods.
        If nChargeMethodID <> 0 Then
            parameters.Add(New FilterParameter("ChargeMethodID", DbType.Int32, nChargeMethodID))
        End If
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " GROUP BY ProductGroupCode Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetIncomeByProductGroup(ByVal nPaymentRunID As Integer) As DataTable
        ' Rows are returned as the view holds them, not summed, with PaymentRunID included.
        Dim selectSql As String = "SELECT ProductGroupCode, Value, PaymentRunID FROM vw_GrowerPaymentIncome"
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " Order By ProductGroupCode")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters on both run and product. The columns are renamed for display, with Amount returned
    ''' as Total.
    ''' </summary>
    Public Function GetProductOrdersBreakdown(ByVal nProductId As Integer, ByVal nPaymentRunID As Integer) As DataTable
        Dim viewName As String
        ' The same registry setting as GetOrderIncomeByProductGroup picks the view. Rows come
        ' newest order first.
        If Registry.AppReg(mSysArgs).SalesOnDespacthDate Then
            viewName = "vw_ProductOrderBreakdownByDespatchDate"
        Else
            viewName = "vw_ProductOrdersBreakdown"
        End If
        Dim selectSql As String = "SELECT OrderDate as [Order Date], CustomerDescription as Customer, UnitPrice as [Unit Price], Quantity, Amount as Total FROM  " & viewName
        Dim parameters As New List(Of IFilterParameter)()
        parameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        parameters.Add(New FilterParameter("ProductID", DbType.Int32, nProductId))
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(parameters)
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, parameters, selectSql, whereSql, " Order By OrderDate Desc")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Id is the default member, so filterArgs("=") sets the ID filter.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The getter ignores arithOperator and returns the value stored for the column, or 0 when
        ''' none is set. SaveCheckedListData relies on this to read back the IDs it has just set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentRunProductGroupDetails.TABLE_NAME, "PaymentRunProductGroupDetailsID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "PaymentRunProductGroupDetailsID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentRunProductGroupDetails.TABLE_NAME, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentRunProductGroupDetails.TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesModifier(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(PaymentRunProductGroupDetails.TABLE_NAME, "SalesModifier", 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "SalesModifier", DbType.Double, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter falls back to DateTime.MinValue when no DeletedDate value is stored.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PaymentRunProductGroupDetails.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDateRangeSet and CreatedDateTimeRangeSet each pass a from date and a to date to
        ''' the base SetDateRange for their column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentRunProductGroupDetails.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PaymentRunProductGroupDetails.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentRunProductGroupDetails.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A Binary filter that IsTimeStampCurrent uses to match the stamp read with the record.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PaymentRunProductGroupDetails.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property OotFreight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PaymentRunProductGroupDetails.TABLE_NAME, "OOTFreight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "OOTFreight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CalcValuePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PaymentRunProductGroupDetails.TABLE_NAME, "CalcValuePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "CalcValuePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OotFrieghtRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PaymentRunProductGroupDetails.TABLE_NAME, "OOTFrieghtRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PaymentRunProductGroupDetails.TABLE_NAME, "OOTFrieghtRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter. Only
            ' ClearFilterParameters removes it.
            MyBase.AddDefaultDeletedDateParameter(PaymentRunProductGroupDetails.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region "Generated Dynamic/Static Sql"
    ''' <summary>
    ''' Column names as constants. Id and PaymentRunProductGroupDetailsId both name the key column,
    ''' and OotFreight and OotFrieghtRate keep the columns' own spellings.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentRunProductGroupDetailsID"
        Public Const PaymentRunProductGroupDetailsId As String = "PaymentRunProductGroupDetailsID"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const SalesModifier As String = "SalesModifier"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OotFreight As String = "OOTFreight"
        Public Const CalcValuePerUnit As String = "CalcValuePerUnit"
        Public Const OotFrieghtRate As String = "OOTFrieghtRate"

        ''' <summary>
        ''' Lists the same ten columns as OpenRecordSelect. InitDataRow and GetFieldNames use this
        ''' list.
        ''' </summary>
        Public Shared Function ToArray() As String()
        ' The key is written as a literal rather than through the Id constant, but with the same
        ' value. The order matches OpenRecordSelect and mDataTableInit.
        Return New String() { _
            "PaymentRunProductGroupDetailsID",
        PaymentRunId,
        ProductGroupId,
        SalesModifier,
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp,
        OotFreight,
        CalcValuePerUnit,
        OotFrieghtRate}
        End Function
        ''' <summary>
        ''' Same text as GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunProductGroupDetailsID, PaymentRunID, ProductGroupID, SalesModifier, DeletedDate, CreatedDateTime, ConcurTimeStamp, OOTFreight, CalcValuePerUnit, OOTFrieghtRate FROM [dbo].[PaymentRunProductGroupDetails]"

    End Class
#End Region

End Class
