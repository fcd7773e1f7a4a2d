Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.CoreApplication
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Models


''' <summary>
''' No value is cached in fields: every column property goes straight to mDataRow, so replacing or
''' refilling that row (AddNew, the RecordData setter, an open) changes the whole visible state of
''' the object at once.
''' </summary>
<DataContract()> _
Public Class PaymentTerms

    Inherits BaseBusinessClass
    Implements Interfaces.IFileImportObjectValidator

#Region "Declarations"
    Public Const DISPLAY_FIELDNAME As String = "PaymentTermsCode"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which is how it reaches the delete-refusal,
    ''' delete-failure and import error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Terms"
    ''' <summary>
    ''' The same bracketed, schema-qualified string is written into the SQL text and passed as the
    ''' table key of every SetFilter and SetDateRange call, so filter conditions and statements name
    ''' the table identically.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentTerms]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a ConcurTimeStamp validation error by ValidateRecordUsingDatabase whenever
    ''' IsTimeStampCurrent returns False, which stops SaveRecord before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by ListAsDataTable for non-forms clients when OptionalStringArgument is empty; the
    ''' column alias gives the list grid its caption, and the filter's WHERE text and
    ''' LIST_SQL_ORDER_BY are passed with it to CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentTermsId, PaymentTermsCode As [Payment Terms Code]" & _
                 " FROM [dbo].[PaymentTerms]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentTermsCode"

#End Region

#Region "Filters"
    ''' <summary>
    ''' Returns this class's own FilterArguments, so a filter created through the base type starts
    ''' with the default DeletedDate parameter that the nested constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Every mapped name equals the property name except ID, which maps to the PaymentTermsId
    ''' column; any other member throws, for example a filter on ServiceInvoices raises
    ''' NotSupportedException naming that property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "PaymentTermsId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PaymentTermsText"
                Return "PaymentTermsText"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "NumberOfDays"
                Return "NumberOfDays"
            Case "FromEndOfMonth"
                Return "FromEndOfMonth"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Each property takes the comparison operator as an optional index and registers a condition
    ''' on one column; for example .Id("&lt;&gt;") = 5 adds PaymentTermsId &lt;&gt; 5 and
    ''' .DeletedDate("&gt;=") = d adds a lower bound on DeletedDate.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores arithOperator and reads the stored PaymentTermsId value with 0 as the
        ''' default, so Id("=") and Id("&gt;") read back the same thing; FetchList relies on this
        ''' when it tests for an existing Id condition.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Browsable(False)> _
        Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Browsable(False)> _
        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PaymentTermsText", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PaymentTermsText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Browsable(False)> _
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' System.DateTime.MinValue is returned when no DeletedDate condition has been set.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both bounds in one call to SetDateRange, rather than two operator-indexed
        ''' assignments through the DeletedDate property.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        <Browsable(False)> _
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        <Browsable(False)> _
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this together with Id so that the timestamp condition is
                ' checked against a single row.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        <Browsable(False)> _
        Public Property NumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Read back as 0 when no NumberOfDays condition exists, so a genuine filter of
                ' zero days cannot be told apart from none through this getter.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "NumberOfDays", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "NumberOfDays", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Browsable(False)> _
        Public Property FromEndOfMonth(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "FromEndOfMonth", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "FromEndOfMonth", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Callers in this file that want only their own conditions call ClearFilterParameters
        ''' right after construction; the ones that do not (DeleteAllRecords, FetchList, the
        ''' ByDeletedDate helpers and the parameterless list calls) keep whatever this default
        ''' parameter adds.
        ''' </summary>
        Public Sub New()

            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Built from PaymentTermsCode alone, and ToString returns it, so a record whose code is "30D"
    ''' displays as "30D" in lists and bound controls.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New StringBuilder
            If str.Length > 0 Then
                str.Append(", ")
            End If
            str.Append(PaymentTermsCode)

            Return str.ToString

        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both point at the code column, while ValueMember and
    ''' PrimaryKeyFieldName point at PaymentTermsId, so bound lists show the code and carry the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME

        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentTermsId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentTermsId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0 and a Nothing or DBNull assignment stores DBNull; callers throughout
    ''' the class apply CInt to this Object, so 0 is the value that means "not yet saved".
    ''' </summary>
    <Browsable(False)> _
  Public Overrides Property ID() As Object Implements Interfaces.IFileImportObjectValidator.ID
        Get

            If IsDBNull(mDataRow("PaymentTermsId")) Then
                Return 0
            Else
                Return mDataRow("PaymentTermsId")
            End If
        End Get
        Set(ByVal Value As Object)

            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PaymentTermsId") = DBNull.Value

            Else
                mDataRow("PaymentTermsId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter trims, so " NET30 " is stored as "NET30"; the StringLength and Required
    ''' attributes are read by whatever validates annotations, while SaveRecord itself relies on
    ''' ValidateRecord and the database duplicate check.
    ''' </summary>
    <DisplayName("Code"), _
   RadPropertyKey(TABLE_NAME,
   DISPLAY_FIELDNAME),
StringLength(10),
  Required(ErrorMessage:="Code is required")> _
  Public Property PaymentTermsCode() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment like the code; the MultilineText data type is an editor hint only and
    ''' does not change what is stored.
    ''' </summary>
    <DisplayName("Text"), _
RadPropertyKey(TABLE_NAME,
"PaymentTermsText"),
DataTypeAttribute(DataType.MultilineText),
  Required(ErrorMessage:="Text is required")> _
  Public Property PaymentTermsText() As String
        Get
            Return mDataRow("PaymentTermsText")
        End Get
        Set(ByVal Value As String)
            mDataRow("PaymentTermsText") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing stores EmptyDateValue instead, and RecordIsDeleted is recomputed on every
    ''' assignment, so writing EmptyDateValue marks the record active again in memory, which is what
    ''' ReActivateRecord does before saving.
    ''' </summary>
    <DisplayName("Deleted Date"),
   RadPropertyKey(TABLE_NAME,
    "DeletedDate"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew puts Date.Now in the row, but the INSERT built here does not list this column, so
    ''' what the database holds is decided on the database side; a DBNull value reads as Nothing,
    ''' that is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), _
 RadPropertyKey(TABLE_NAME,
    "CreatedDateTime"),
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
     Public ReadOnly Property CreatedDateTime() As Date
        Get

            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property

    ''' <summary>
    ''' SaveRecord copies the database's new value into this property after each successful write,
    ''' and the UPDATE compares it in its WHERE clause, so the value must come from the last load or
    ''' save of this row.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
RadPropertyKey(TABLE_NAME,
    "ConcurTimeStamp"),
   UIHint("HiddenInput")> _
     Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts any Integer; negative values are refused only later by ValidateRecord,
    ''' while zero passes.
    ''' </summary>
    <DisplayName("Number Of Days"), _
RadPropertyKey(TABLE_NAME,
    "NumberOfDays")> _
  Public Property NumberOfDays() As Integer
        Get
            Return mDataRow("NumberOfDays")
        End Get
        Set(ByVal Value As Integer)

            mDataRow("NumberOfDays") = Value
        End Set
    End Property

    <DisplayName("From End Of Month"), _
RadPropertyKey(TABLE_NAME,
    "FromEndOfMonth"),
       UIHint("CheckBox")> _
     Public Property FromEndOfMonth() As Boolean
        Get
            Return mDataRow("FromEndOfMonth")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("FromEndOfMonth") = Value
        End Set
    End Property


    ''' <summary>
    ''' Runs a new query on every read through a fresh ServiceInvoice sharing this object's
    ''' arguments and transaction; CreatedDateTime is passed as the date argument, and an unsaved
    ''' record queries with id 0.
    ''' </summary>
    Public ReadOnly Property ServiceInvoices() As List(Of ServiceInvoice)
        Get
            ' Construct query object.
            Dim dao As New ServiceInvoice(mSysArgs, mDbTransaction)
            Return dao.ListAsServiceInvoicesByPaymentTermsId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as ServiceInvoices, querying ServiceInvoiceTemplate rows by this record's id
    ''' with CreatedDateTime as the date argument.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplates() As List(Of ServiceInvoiceTemplate)
        Get
            ' Construct query object.
            Dim dao As New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
            Return dao.ListAsServiceInvoiceTemplatesByPaymentTermsId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Object Persistence"
    ''' <summary>
    ''' The fresh row takes the column defaults from mDataTableInit (id 0, empty code and text, zero
    ''' days, False), then gets the creation time and an empty deleted date; mbIsNew makes the next
    ''' save an INSERT, and OldId 0 leaves no stored row to target.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every other column, so the next SaveRecord inserts a copy; because the code is
    ''' unchanged, ValidateRecordUsingDatabase will find the source row (its id is not 0) and report
    ''' a duplicate code unless PaymentTermsCode is changed first.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow("PaymentTermsId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull answers False without querying; Nothing converts through CInt to 0 and so checks for
    ''' id 0, and a value CInt cannot convert throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)

        End With
        Return RecordExists(filterArgs)

    End Function


    ''' <summary>
    ''' The blank row comes from a throwaway PaymentTerms, so its values are exactly the column
    ''' defaults declared in mDataTableInit, and every name in FieldNames is passed for the base
    ''' overload to use.
    ''' </summary>
    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' Relies on mdataTable being initialised and populated
        ' This sub will initialise a previously unSaved data row
        ' for determinining defaults
        Dim TempDataRow As DataRow = (New PaymentTerms(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, TempDataRow, FieldNames.ToArray())

    End Sub

    ''' <summary>
    ''' Fixes the base generic lookup to Integer, the type of the PaymentTermsId column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 get RequiredFieldMissing without a query;
    ''' any other id becomes a single exact Id condition on a freshly cleared filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldMissing, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)

            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' A single exact code condition on a cleared filter; the Return inside the With block hands
    ''' back whatever status the base open produces.
    ''' </summary>
    Public Function OpenRecordByPaymentTermsCode(ByVal paymentTermsCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentTermsCode = paymentTermsCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function
    ''' <summary>
    ''' Same single code condition as OpenRecordByPaymentTermsCode, but only asks the base whether a
    ''' matching row exists and loads nothing.
    ''' </summary>
    Public Function RecordExistsForPaymentTermsCode(ByVal paymentTermsCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentTermsCode = paymentTermsCode
            Return RecordExists(filterArgs)
        End With

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' For non-forms clients the order is: pick the action, validate in memory and against the
    ''' database, skip the write when nothing changed, run the INSERT or UPDATE, copy back the new
    ''' id and timestamp, write the audit, accept the row's changes, broadcast, and only then
    ''' advance OldId and mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim Result As IMethodResult = New MethodResult
        Dim SaveAction As IObjectEvents.zalbeRexAction
        Dim ValidationErrors As List(Of IValidateRecordResult)

        ' Chosen before the save because mbIsNew is cleared once an insert succeeds, and the audit
        ' and broadcast must still report Created.
        If mbIsNew Then
            SaveAction = IObjectEvents.zalbeRexAction.Created
        Else
            SaveAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Winforms and Webforms clients hand the save to DalvaVanProvider, which fills
        ' ErrorMessage. All other client types validate and write directly through SQL.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Dim RequestResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, RequestResult.ErrorMessage) Then
                    ' Notify other objects that the value has changed.
                    If broadCastEvents Then
                        Broadcast(SaveAction, ID)
                    End If
                    RequestResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    RequestResult.Result = IMethodResult.MethodResultStatus.ProcessError
                End If
                Result = RequestResult

            Case Else

                ' Initialise object if save is successful
                ReOpenRequired = False

                ' Validate Unique Index - if theres an Id the User is trying to change to a doubleup
                ' Closes gap if transaction has been used - double check. 
                ValidationErrors = ValidateRecord()
                ' Appends to the same list ValidateRecord returned, so in-memory and database
                ' errors come back together in one MethodResult and no SQL is run when any exist.
                ValidateRecordUsingDatabase(ValidationErrors)
                If ValidationErrors.Count > 0 Then
                    Result = New MethodResult(ValidationErrors)
                Else
                    ' An unchanged record reports success without running SQL, writing an audit
                    ' row or broadcasting.
                    If Not HasChanges Then
                        ' Nothing to save.
                        Result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else

                        Try
                            ' mbIsNew is passed as bIsInsert, so the chosen statement and the
                            ' direction of the @ConcurTimeStamp parameter agree.
                            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' The early Return skips the audit, AcceptChanges, the broadcast and
                            ' the OldId and mbIsNew updates, so the row keeps its pending changes
                            ' and a retry repeats the same action.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                                ' Sql did not modify any records (it failed).  Probably was updating a 
                                ' record with the wrong ConcurTimeStamp.
                                ReOpenRequired = True
                                Result = New MethodResult(IMethodResult.MethodResultStatus.RecordNotSaved)
                                Return Result
                            End If

                            ' For an insert the id comes from SCOPE_IDENTITY in the same batch;
                            ' for an update the ReturnId output only echoes @WhereId, so it is
                            ' read back only here.
                            If mbIsNew Then
                                ' Update recently inserted Id value
                                mDataRow("PaymentTermsId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                            End If


                            If "ConcurTimeStamp".Length > 0 Then
                                ' Update recently updated ConcurTimeStamp value
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                            End If
                            ' Save Audit Trail record for either insert or update.
                            SaveRecordAudit(SaveAction)

                            ' Accept changes and reset state of DataRow.
                            mDataRow.AcceptChanges()

                            ' The broadcast carries ID, which for an insert is the identity value
                            ' just copied into the row, not 0.
                            If broadCastEvents Then
                                Broadcast(SaveAction, ID)
                            End If
                            ' Update state for Relationship Management
                            OldId = ID
                            ' OldId now holds the saved id, which the next UPDATE binds as
                            ' @WhereId and IsTimeStampCurrent uses for its check.
                            mbIsNew = False

                            Result.Result = IMethodResult.MethodResultStatus.Successful

                        Catch ex As Exception
                            ' An exception leaves the row's changes unaccepted and mbIsNew as it
                            ' was, so nothing in memory records that part of the batch may have
                            ' run.
                            Result = New MethodResult("Error Saving Payment Terms", ex)
                        End Try
                    End If
                End If

        End Select
        Return Result

    End Function

    ''' <summary>
    ''' Forms clients hand the whole list to the provider; otherwise the checked items are processed
    ''' first and then the unchecked ones, and the first failing save or delete returns at once,
    ''' leaving earlier items already written.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                       ByVal parentObjectTypeName As String,
                                                       ByVal parentId As Object,
                                                       ByVal checkedValues() As Object,
                                                       ByVal unCheckedValues() As Object,
                                                       ByVal optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Dim RequestResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, RequestResult.ErrorMessage) Then
                    RequestResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    RequestResult.Result = IMethodResult.MethodResultStatus.ProcessError
                End If
                Return RequestResult

            Case Else
                Dim parentType As Integer = CType(parentId, Integer)

                ' *************************************************************
                ' SaveCheckedListData handles creating association records
                ' between 2 parents. 
                ' Create new record for each checked item in list, check for 
                ' Previously existing before save, as it may already exist, 
                ' delete current record for each Unchecked item in list,
                ' check for Previously existing before delete, as it may 
                ' already have been removed.
                '*************************************************************

                Dim filterArgs As New FilterArguments
                With filterArgs

                    For intNdx As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(intNdx))
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            ' Add a new record to the Association Table
                            AddNew()

                            Dim SaveResult As IMethodResult = SaveRecord(False)
                            ' The inner save is made with broadcasting off, so processing a
                            ' checked list raises no per-item events.
                            If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return SaveResult
                            End If

                        End If
                    Next

                    ' Find out any existing records which have been unchecked
                    For intNdx As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CType(unCheckedValues(intNdx), Integer)

                        .ClearFilterParameters()
                        .Id = unCheckedId

                        ' EnforceDelete stays True on this object after the loop, and DeleteRecord
                        ' reads it when deciding whether to skip a record that is already deleted.
                        If RecordExists(filterArgs) Then
                            ' Criteria used to find existing ChildId is identical to the 
                            ' criteria used to delete the previously existing record.
                            EnforceDelete = True

                            ' Deletes by the same Id condition that RecordExists has just matched,
                            ' with broadcasting off.
                            Dim DeleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If DeleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return DeleteResult
                            End If

                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            ' Add New Record
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            ' Update Existing Record
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Add parameters common to both the INSERT and UPDATE statements.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSQL As New StringBuilder

        strSQL.Append("INSERT INTO " & TABLE_NAME & "(")

        ' Don't need to supply Id, we will return this value.


        strSQL.Append("" & DISPLAY_FIELDNAME & "")


        strSQL.Append(", PaymentTermsText")


        strSQL.Append(", DeletedDate")


        strSQL.Append(", NumberOfDays")


        strSQL.Append(", FromEndOfMonth")


        strSQL.Append(") VALUES(")

        ' Don't need to supply Id, we will return this value.


        strSQL.Append(" @PaymentTermsCode")


        strSQL.Append(", @PaymentTermsText")


        strSQL.Append(", @DeletedDate")


        strSQL.Append(", @NumberOfDays")


        strSQL.Append(", @FromEndOfMonth")


        ' SCOPE_IDENTITY returns the identity generated in this batch, so another session
        ' inserting at the same moment cannot change the id or timestamp read back here.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " &
                      "@ConcurTimeStamp = ConcurTimeStamp FROM " &
                      TABLE_NAME & " WHERE PaymentTermsId= SCOPE_IDENTITY()")


        Return myDb.GetSqlStringCommand(strSQL.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSQL As New StringBuilder

        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        strSQL.Append(SaveRecordUpdateSQLGet)


        ' Akin to absoluteposition, where primary key is the absoluteposition
        strSQL.Append(" WHERE PaymentTermsId = @WhereId")


        ' Update Concurrency Column
        strSQL.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")

        ' After all editing is complete APPEND the following line to 

        ' ensure that if an SQL Update was executed successfully we will 

        ' Return a Scope Id ,Always !

        strSQL.Append("; SELECT @ReturnId=@WhereId, " & _
                      "@ConcurTimeStamp = ConcurTimeStamp FROM " & _
                      TABLE_NAME & " WHERE PaymentTermsId=@WhereId")

        ' Returns ReturnId - which are not updated, 
        ' Only the ConcurTimeStamp
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString())

        ' Bound from OldId, not ID, so the WHERE clause targets the row as it was loaded or last
        ' saved even if the id column has since been changed in memory.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)


        Return dbCommand

    End Function

    ' Replaceable parameters common to Insert and Update SQL 
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' The names given here carry no "@" but must match the @-prefixed names written into the
        ' INSERT and UPDATE text; these five are shared by both statements.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PaymentTermsCode)

        myDb.AddInParameter(myDbCommand, "PaymentTermsText", DbType.String, PaymentTermsText)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "NumberOfDays", DbType.Int32, NumberOfDays)

        myDb.AddInParameter(myDbCommand, "FromEndOfMonth", DbType.Boolean, FromEndOfMonth)


        ' Supply ConcurTimestamp only if "update", otherwise if "insert" , Database will return a value for ConcurTimeStamp
        Dim prmConcurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert the parameter only receives the database's new timestamp; on update it sends
        ' the held timestamp for the WHERE comparison and then receives the new one from the
        ' trailing SELECT.
        If bIsInsert Then
            prmConcurParam.Direction = ParameterDirection.Output
        Else
            prmConcurParam.Direction = ParameterDirection.InputOutput
            prmConcurParam.Value = ConcurTimeStamp
        End If

        ' Always specify Return Type even if your not returning a value. !
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Validate Record- check that unique index values are not replicated.
    ''' </summary>
    ''' <returns>Generic Lst of ValidateRecordResults - may contain zero records</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Only in-memory checks happen here: an empty code or empty text fails, and NumberOfDays
        ' fails below zero, so 0 passes and -1 is rejected.
        Dim errors As New List(Of IValidateRecordResult)()
        If String.IsNullOrEmpty(PaymentTermsCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PaymentTermsText) Then
            errors.Add(New ValidateRecordResult("PaymentTermsText", "Text must be specified."))
        End If


        If NumberOfDays < 0 Then
            errors.Add(New ValidateRecordResult("NumberOfDays", "Number of days must be specified."))
        End If


        Return errors
    End Function
    ''' <summary>
    ''' Closes gap, even if transaction has been used - double check. 
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Closes gap, even if transaction has been used - double check. 
        ' Check for Duplicate Index where Index is not the same record
        Dim filterArgs As New FilterArguments
        ' A fresh, cleared filter is used so that only the code and id conditions apply when
        ' counting conflicting rows.
        With filterArgs
            .ClearFilterParameters()
            .PaymentTermsCode = PaymentTermsCode
            ' Excludes the row being saved by its current id; for a new record the id is 0, so any
            ' stored row with the same code counts as a conflict.
            .Id("<>") = CInt(ID)

            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  " &
                    "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Check Concurrency
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Disable Concurrency testing
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        ' Check Concurrency
        Dim filterArgs As New FilterArguments
        ' Checks OldId, the id last loaded or saved, together with the timestamp held in memory;
        ' the base overload decides currency from those two conditions.
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

    Public Overrides Function DeleteRecord(value As Object) As IMethodResult

        ' The one-argument form broadcasts and does not ignore warnings; the two-argument overload
        ' below also broadcasts but lets the caller choose ignoreWarnings.
        Return DeleteRecord(value, True, False)

    End Function
    Public Overloads Function DeleteRecord(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Return DeleteRecord(value, True, ignoreWarnings)

    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares both type and value, so a boxed Integer 0 is refused here while a Long 0
        ' or the string "0" is not, and a Nothing value throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldMissing, "Unable to delete " & MyBase.ClassNameAsWords & " record where PaymentTermsId has not been specified.")
        End If


        Dim Result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Dim RequestResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, RequestResult.ErrorMessage) Then
                    ' Notify other objects that the value has changed.
                    If broadCastEvents Then
                        ' Notify other objects that this object has been deleted
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    RequestResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    RequestResult.Result = IMethodResult.MethodResultStatus.ProcessError
                End If
                Result = RequestResult

            Case Else

                ' Non-forms path: open the record, skip it if already deleted and not enforced,
                ' check references, delete children, run the delete command, write the audit and
                ' broadcast, with any exception mapped to a MethodResult in the Catch.
                Try

                    ' Ensure the record is in state before attempting to delete
                    Result = OpenRecord(value)
                    ' A record that is already deleted needs no further action
                    ' unless the delete is enforced
                    If Result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then
                        ' Nothing to delete
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' Cannot update until ALL data has been loaded

                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return Result
                    End If

                    ' Examine if the Primary record can be deleted
                    ' Eg. That sub records contain no records
                    Result = DeleteRecordOK(value, True)

                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return Result
                    End If

                    ' DeleteChildren in this class returns Successful without touching any table,
                    ' so this step never stops the delete.
                    Result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return Result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)

                        ' The row count returned by ExecuteNonQuery is not checked, so an id that
                        ' matches no row still carries on to the audit and a Successful result.
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using

                    End With
                    ' set record delete status
                    RecordIsDeleted = True

                    ' Delete Audit Record if applicable
                    DeleteRecordAudit()

                    ' Notify other objects that this object has been deleted
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


                Catch ex As Exception

                    ' The SqlException matching this error number gets the foreign-key message; any
                    ' other failure gets the generic message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Payment Terms' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

        Return Result

    End Function

    ''' <summary>
    ''' The result starts as RequiredFieldMissing and only becomes Successful on the paths below;
    ''' for non-forms clients each child type that still references the id adds one line to
    ''' ErrorMessage.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim Result As New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldMissing)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Result.Result = IMethodResult.MethodResultStatus.RequiredFieldMissing
                End If
                Return Result
            Case Else
                Dim myTable As String

                Dim ServiceInvoicesDAO As ServiceInvoice
                Dim ServiceInvoices As Integer
                myTable = ClassNameAsWords
                ServiceInvoicesDAO = New ServiceInvoice(mSysArgs, mDbTransaction)
                ' Counts invoices referencing this id as of the current time; for example 3 gives
                ' "Payment Terms is currently assigned to 3 … record(s), cannot delete" using the
                ' child's own ClassNameAsWords.
                ServiceInvoices = ServiceInvoicesDAO.RecordCountByPaymentTermsId(CInt(value), Date.Now)
                If ServiceInvoices > 0 Then
                    With Result
                        .ErrorMessage = .ErrorMessage & myTable & " is currently assigned to " & CStr(ServiceInvoices) & " " & ServiceInvoicesDAO.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If

                Dim ServiceInvoiceTemplatesDAO As ServiceInvoiceTemplate
                Dim ServiceInvoiceTemplates As Integer
                ServiceInvoiceTemplatesDAO = New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
                ServiceInvoiceTemplates = ServiceInvoiceTemplatesDAO.RecordCountByPaymentTermsId(CInt(value), Date.Now)
                If ServiceInvoiceTemplates > 0 Then
                    With Result
                        .ErrorMessage = .ErrorMessage & myTable & " is currently assigned to " & CStr(ServiceInvoiceTemplates) & " " & ServiceInvoiceTemplatesDAO.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If


                ' Any reference error returns the accumulated message with RequiredFieldMissing
                ' still set, before warnings are considered.
                If Len(Result.ErrorMessage) > 0 Then
                    Return Result
                End If

                ' Ignoring warnings returns a new Successful result, discarding whatever
                ' WarningMessage the result held.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(Result.WarningMessage) > 0 Then
                    Return Result
                End If

                Result.Result = IMethodResult.MethodResultStatus.Successful
                Return Result

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The base overload receives a fresh PaymentTerms built from mSysArgs alone to work with.
        Return DeleteRecordsByIds(New PaymentTerms(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter is not cleared, so the only condition is whatever the FilterArguments
    ''' constructor's default DeletedDate parameter adds; broadcasting is off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult


        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Has no child tables to remove, so it returns Successful; the Try only guards the
    ''' construction of that result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Terms", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate PaymentTerms instance, so this object's own row is not changed; a failed
    ''' open or save is raised as ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)


        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' Open the Primary record
        Dim PrimaryTable As New PaymentTerms(mSysArgs, mDbTransaction)
        Dim Result As IMethodResult = PrimaryTable.OpenRecord(value)

        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If


        ' Record originalDeletedDate
        Dim originalDeletedDate As Date = PrimaryTable.DeletedDate.AddMinutes(-1)

        ' Reactivate Primary record
        PrimaryTable.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Goes through the normal save, so the duplicate-code and timestamp checks apply; an
        ' active record that already uses the code makes reactivation throw.
        Result = PrimaryTable.SaveRecord()
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Reactivate child records deleted from originalDeletedDate
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Each child listed by this id and date is reactivated through its own ReActivateRecord, so
    ''' any grandchildren are handled by that child's class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        ' Reactivate child records deleted from originalDeletedDate

        Dim ServiceInvoiceList As List(Of ServiceInvoice)
        Dim ServiceInvoiceDAO As New ServiceInvoice(mSysArgs, mDbTransaction)
        ServiceInvoiceList = ServiceInvoiceDAO.ListAsServiceInvoicesByPaymentTermsId(CInt(value), originalDeletedDate)
        For Each ServiceInvoice As ServiceInvoice In ServiceInvoiceList

            ServiceInvoice.ReActivateRecord(ServiceInvoice.ID)

        Next

        Dim ServiceInvoiceTemplateList As List(Of ServiceInvoiceTemplate)
        Dim ServiceInvoiceTemplateDAO As New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
        ServiceInvoiceTemplateList = ServiceInvoiceTemplateDAO.ListAsServiceInvoiceTemplatesByPaymentTermsId(CInt(value), originalDeletedDate)
        For Each ServiceInvoiceTemplate As ServiceInvoiceTemplate In ServiceInvoiceTemplateList

            ServiceInvoiceTemplate.ReActivateRecord(ServiceInvoiceTemplate.ID)

        Next

    End Sub

    ''' <summary>
    ''' Rows are wrapped in new PaymentTerms objects and copied into an array before AsQueryable, so
    ''' any LINQ operators applied to the result run in memory, not as SQL.
    ''' </summary>
    Public Overloads Function PaymentTermss() As IQueryable(Of PaymentTerms)
        Return PaymentTermss(New FilterArguments)
    End Function

    Private Overloads Function PaymentTermss(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentTerms)
        Dim SqlSelect As String = "SELECT " & " PaymentTermsId" & ", " &
                                                "PaymentTermsCode" & ", " &
                                                "PaymentTermsText" & ", " &
                                                "DeletedDate" & ", " &
                                                "CreatedDateTime" & ", " &
                                                "ConcurTimeStamp" & ", " &
                                                "NumberOfDays" & ", " &
                                                "FromEndOfMonth" &
                                                " FROM " & TABLE_NAME

        Dim dat As DataTable
        Dim TempDao As PaymentTerms
        Dim StatusList As New List(Of PaymentTerms)

        ' Add Optional Filtering Object Critera
        Dim SqlWhere As String = String.Empty
        ' Create Command based on filterArgs and Sql
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, SqlWhere)
            ' Use the command to read data into Database.
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        ' Each row gets its own instance, filled through OpenRecordByDataRow and sharing this
        ' object's arguments and transaction.
        For Each dr As DataRow In dat.Rows
            TempDao = New PaymentTerms(mSysArgs, mDbTransaction)
            TempDao.OpenRecordByDataRow(dr)
            StatusList.Add(TempDao)
        Next
        Return StatusList.ToArray.AsQueryable
    End Function

    ' Replaceable Sql used to get and populate a filtered Data Table which 
    ' data binders can be attached to.  This sub intentionally does not 
    ' place a Caption in the Column Definitions.  Captions can differ by 
    ' by each usage and even each presentation. 
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ' Replaceable Sql used to get and populate a filtered Data Table which 
    ' data binders can be attached to.  This sub intentionally does not 
    ' place a Caption in the Column Definitions.  Captions can differ by 
    ' by each usage and even each presentation. 
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SqlSelect As String
        Dim SqlOrderBy As String
        Dim SqlGroupBy As String
        Dim SqlWhere As String
        Dim dat As DataTable

        ' Forms clients get the provider's table; other clients get SQL run here, with only an
        ' empty OptionalStringArgument supported.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else


                Select Case filterArgs.OptionalStringArgument
                    ' Visual Basic string comparison treats Nothing as equal to "", so a filter
                    ' whose OptionalStringArgument is Nothing also takes this branch.
                    Case ""
                        SqlSelect = LIST_SQL
                        SqlOrderBy = LIST_SQL_ORDER_BY
                        SqlGroupBy = ""

                    Case Else

                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                SqlWhere = CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, SqlWhere, SqlOrderBy, SqlGroupBy)

                    dat = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
                Return dat

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SqlSelect As String
        Dim SqlOrderBy As String
        Dim SqlGroupBy As String
        Dim SqlWhere As String

        ' There is no client-type switch here, so forms clients run this SQL too; the columns are
        ' aliased [ID] and [Code] and sorted by code ascending.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlGroupBy = ""
                SqlOrderBy = ""
                SqlSelect = "SELECT " &
                            " [dbo].[PaymentTerms].PaymentTermsId As [ID]," &
                            " [dbo].[PaymentTerms].PaymentTermsCode AS [Code]" &
                            " FROM [dbo].[PaymentTerms]"
                SqlOrderBy = " ORDER BY [dbo].[PaymentTerms].PaymentTermsCode ASC"

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        SqlWhere = CreateWhereFromArrayList(filterArgs)
        ' Hookup filterArgs to Combo Control list - for dynamic list
        Return FetchListForComboControl(filterArgs, SqlSelect, SqlWhere, SqlOrderBy, SqlGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        'Check for duplicate code - get a list of all fieldnames with a unique key  
        Dim uniqueList() = New String() {DISPLAY_FIELDNAME}
        'compare FieldNames with DatabaseFieldNames and swap if required
        uniqueList = GetMappedFieldNames(uniqueList)
        'does the row exists (Returns true if record does not exist in the table) ?

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueList)

    End Function


    ' Replaceable Sql used to get and populate a filtered Data Table which 
    ' data binders can be attached to. This sub uses the same SQL as ListAsDatatable
    ' so to avoid repetition this sub hooks into Listasdatatable which has all the Captions
    ' here we have No captions because it is populated in ListAsDatatable
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY is passed, leaving row order to whatever the base FetchList does.
        Dim SqlOrderBy As String = String.Empty

        Return FetchList(filterArgs, SqlOrderBy)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' This sub replaces ListAsDatatable and will use the same Captions

        ' Temporary Fix for SQL

        If filterArgs Is Nothing Then
            ' A missing filter becomes a fresh FilterArguments; the CType below also means a
            ' filter object of any other IFilterArguments type throws InvalidCastException.
            filterArgs = New FilterArguments
        End If
        ' When no Id value has been set the getter reads 0, and an Id greater-than-zero condition
        ' is then added; a caller who already set an Id keeps that condition unchanged.
        If CType(filterArgs, FilterArguments).Id("=") = 0 Then
            CType(filterArgs, FilterArguments).Id(">") = 0
        End If

        Dim SqlSelect As String
        Dim SqlOrderBy As String
        Dim SqlGroupBy As String
        Dim SqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' The aliases match the DisplayName captions of the properties, so grids bound to
                ' this list show the same headings as the edit form; CreatedDateTime is not
                ' included.
                SqlSelect = "SELECT " &
                            "[dbo].[PaymentTerms].PaymentTermsId AS [ID], " &
                            "[dbo].[PaymentTerms].PaymentTermsCode AS [Code], " &
                            "[dbo].[PaymentTerms].PaymentTermsText AS [Text], " &
                            "[dbo].[PaymentTerms].DeletedDate AS [Deleted Date], " &
                            "[dbo].[PaymentTerms].ConcurTimeStamp AS [Concur Time Stamp], " &
                            "[dbo].[PaymentTerms].NumberOfDays AS [Number Of Days], " &
                            "[dbo].[PaymentTerms].FromEndOfMonth AS [From End Of Month] " &
                            "FROM [dbo].[PaymentTerms] "
                SqlGroupBy = ""

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        SqlWhere = CreateWhereFromArrayList(filterArgs)
        ' Hookup filterArgs to Combo Control list - for dynamic list

        ' caters for adding defaults, wild cards, hierachical lists
        Return FetchList(filterArgs, SqlSelect, SqlWhere, orderBySql, SqlGroupBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names are defined for this class, so every non-forms request throws
                ' SystemException naming the fetch and the type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)


                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No method names are defined here, so a non-forms call sets errmsg and returns
                ' False without raising an exception.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Webforms

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' As with the string overload, every non-forms request fails with a message in
                ' errMsg and a False return.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False

                End Select


        End Select

    End Function


    Public Function ListAsPaymentTermss() As List(Of PaymentTerms)
        Return ListAsPaymentTermss(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row wrapping as PaymentTermss, but returns the List itself; the parameterless
    ''' overload passes Nothing as the filter, leaving CreateCommand to handle a missing filter.
    ''' </summary>
    Private Function ListAsPaymentTermss(ByVal filterArgs As IFilterArguments) As List(Of PaymentTerms)
        Dim SqlSelect As String = "SELECT " & " PaymentTermsId" & ", " &
                                                "PaymentTermsCode" & ", " &
                                                "PaymentTermsText" & ", " &
                                                "DeletedDate" & ", " &
                                                "CreatedDateTime" & ", " &
                                                "ConcurTimeStamp" & ", " &
                                                "NumberOfDays" & ", " &
                                                "FromEndOfMonth" &
                                                " FROM " & TABLE_NAME

        Dim dat As DataTable
        Dim TempDao As PaymentTerms
        Dim StatusList As New List(Of PaymentTerms)

        ' Add Optional Filtering Object Critera
        Dim SqlWhere As String = String.Empty
        ' Create Command based on filterArgs and Sql
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, SqlWhere)
            ' Use the command to read data into Database.
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        For Each dr As DataRow In dat.Rows
            TempDao = New PaymentTerms(mSysArgs, mDbTransaction)
            TempDao.OpenRecordByDataRow(dr)
            StatusList.Add(TempDao)
        Next
        Return StatusList
    End Function

    ''' <summary>
    ''' This and the four helpers below set a DeletedDate greater-or-equal condition without
    ''' clearing the filter first, so the constructor's default DeletedDate parameter is still
    ''' present alongside it.
    ''' </summary>
    Public Function PaymentTermssByDeletedDate(value As Date) As IQueryable(Of PaymentTerms)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return PaymentTermss(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentTermssByDeletedDate(value As Date) As List(Of PaymentTerms)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPaymentTermss(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function


    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ' Replaceable sub common to all New() subs.
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments,
                                      ByVal transaction As DbTransaction)

        ' The base initialisation runs first; the class name and the deleted-date flag are then
        ' set, so they are the values in place once construction finishes.
        MyBase.NewCommon(sysArgs, transaction)

        MyBase.ClassNameAsWords = ClassNameToText

        MyBase.UsesDeletedDate = True
    End Sub

    ' Replaceable Sql used to create a fully attributed SELECT statement which
    ' will later be used to populate this object. 
    Public Overrides Function GetOpenRecordSelect() As String

        ' This column list matches FieldNames.OpenRecordSelect, the PaymentTermss queries and
        ' mDataTableInit; adding a column means changing all of these plus the INSERT, the
        ' parameter list, FieldNames.ToArray and GetPropertysFieldName.
        Return "SELECT " &
                " PaymentTermsId" & ", " &
                "PaymentTermsCode" & ", " &
                "PaymentTermsText" & ", " &
                "DeletedDate" & ", " &
                "CreatedDateTime" & ", " &
                "ConcurTimeStamp" & ", " &
                "NumberOfDays" & ", " &
                "FromEndOfMonth" &
                " FROM " & TABLE_NAME

    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' A setter call on an object with no row yet first creates one through NewData, so the
            ' copy below always has a target.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            ' State is derived from the copied values: a dictionary holding PaymentTermsId 12
            ' gives OldId 12 and mbIsNew False, so the next save is an UPDATE WHERE PaymentTermsId
            ' = 12, while id 0 makes it an INSERT.
            OldId = ID
            mbIsNew = CType(mDataRow("PaymentTermsId"), Integer) = 0

            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)


        End Set
    End Property

    ''' <summary>
    ''' The column defaults defined here are what AddNew and InitDataRow start from; CreatedDateTime
    ''' has no default, which is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        With mDataTable

            Dim dtColumn As DataColumn

            ' Column order here follows the SELECT lists, so positional copies between this table
            ' and query results line up.
            dtColumn = New DataColumn("PaymentTermsId", GetType(Integer))
            ' Allow primary key to contain zero value for "unsaved" records
            dtColumn.DefaultValue = 0

            .Columns.Add(dtColumn)

            dtColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dtColumn.DefaultValue = ""
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("PaymentTermsText", GetType(String))
            dtColumn.DefaultValue = ""
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("DeletedDate", GetType(Date))
            dtColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dtColumn.DefaultValue = Nothing
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("NumberOfDays", GetType(Integer))
            dtColumn.DefaultValue = 0
            .Columns.Add(dtColumn)

            dtColumn = New DataColumn("FromEndOfMonth", GetType(Boolean))
            dtColumn.DefaultValue = False
            .Columns.Add(dtColumn)


        End With

    End Sub

    ''' <summary>
    ''' Id and PaymentTermsId hold the same column name so callers can use either; ToArray lists
    ''' each of the eight columns once, in SELECT order, and feeds InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PaymentTermsId"

        Public Const PaymentTermsId As String = "PaymentTermsId"

        Public Const PaymentTermsCode As String = "PaymentTermsCode"

        Public Const PaymentTermsText As String = "PaymentTermsText"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const NumberOfDays As String = "NumberOfDays"

        Public Const FromEndOfMonth As String = "FromEndOfMonth"

        Public Const OpenRecordSelect As String = "SELECT " &
                " PaymentTermsId" & ", " &
                "PaymentTermsCode" & ", " &
                "PaymentTermsText" & ", " &
                "DeletedDate" & ", " &
                "CreatedDateTime" & ", " &
                "ConcurTimeStamp" & ", " &
                "NumberOfDays" & ", " &
                "FromEndOfMonth" &
                " FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()

            Return New String() {PaymentTermsId,
                                 PaymentTermsCode,
                                 PaymentTermsText,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp,
                                 NumberOfDays,
                                 FromEndOfMonth}

        End Function

    End Class

    ''' <summary>
    ''' A RequiredFieldMissing result from the code check gets this class's name as its message and
    ''' returns at once; every other status goes on to an open by code, and on success the code
    ''' check's result is returned, not the open's.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim Result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If Result.Result = IMethodResult.MethodResultStatus.RequiredFieldMissing Then
                Result.ErrorMessage = ClassNameAsWords & " is required"
                Return Result
            End If

            Dim OpenResult As IMethodResult = OpenRecordByPaymentTermsCode(code)
            ' A failed open is thrown so that the Catch below turns it, like any other exception,
            ' into a ProcessError that names the class and the code.
            If OpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(OpenResult.ErrorMessage)

            End If
            OpenResult = Nothing

            'We return the MethodResultStatus so we can test its value in the testing layer. 
            Return Result
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ProcessError, $"Error opening {ClassNameAsWords} '{code}'. {ex.Message}")
        End Try
    End Function

#End Region

End Class
