' Represents one operational cost line of a payment account (an operational cost type, a rate, a
' quantity and a GST flag) as a business object. The object keeps its data in a single DataRow
' whose columns and defaults come from mDataTableInit. Saving, deleting and listing follow the
' same pattern throughout: WinForms and WCF clients hand the call to DalvaVanProvider, and any
' other client type builds and runs SQL directly against mDb inside mDbTransaction. Updates use
' optimistic concurrency: the ConcurTimeStamp read with the row must still match the stored one.
' Removal is tracked through DeletedDate. Each successful save or delete flags the parent payment
' account's despatch product summaries for cost recalculation. The nested FilterArguments class
' builds the WHERE clauses used by every read, count and delete, and FieldNames lists the columns.
Imports System.Reflection
Imports System.Math
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.DapperObjects
Imports System.ServiceModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces.Structures

''' <summary>
''' Besides the normal business-object members, the class implements ICharacteristicParent.
''' FetchParentIds, GetBusinessObject, GetCharacteristics, ListAsDataTableById,
''' ListAsDataTableByParentId and IdFieldName let characteristic-handling code treat operational
''' costs as parents.
''' </summary>
<DataContract>
Public Class PaymentAccountOperationalCost
    Inherits BaseBusinessClass
    Implements ICharacteristicParent

#Region " Class Level Declarations "
    Public Const DISPLAY_FIELDNAME As String = "PaymentAccountId"
    Public Const ClassNameToText As String = "Payment Account Operational Cost"
    ''' <summary>
    ''' The bracketed schema-qualified name is the table key passed to every SetFilter and
    ''' GetFilterValue call in FilterArguments and to the RadPropertyKey attributes on the
    ''' properties.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentAccountOperationalCost]"

    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips the duplicate-count query, but only for a new
    ''' record. The timestamp check still runs, and existing records are always checked for
    ''' duplicates.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this text only when OptionalStringArgument is empty. The [Payment
    ''' Account] column holds the raw PaymentAccountId, not a description. FetchListForComboControl
    ''' joins to PaymentAccount for the description instead.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentAccountOperationalCostId, PaymentAccountId As [Payment Account] FROM [dbo].[PaymentAccountOperationalCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentAccountId"

#Region " Class Specific Properties "

    Public Property PerformCostRecalculation As Boolean = True

#End Region

#End Region

    ''' <summary>
    ''' Base-class code gets filters from here. A filter created this way runs the FilterArguments
    ''' constructor, so it starts with the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentAccountOperationalCost.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column. Every listed member maps to a
    ''' column of the same name except "ID", which maps to the primary key column. For example,
    ''' member "ID" gives "PaymentAccountOperationalCostId" and member "Rate" gives "Rate". Any
    ''' member not listed, such as ParentId or PaymentAccount, throws NotSupportedException rather
    ''' than returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                Return "PaymentAccountOperationalCostId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "GstApplicable"
                Return "GstApplicable"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Properties "

#Region " Base Property Overides "
    ''' <summary>
    ''' Returning False tells base or UI code that this type does not take part in the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

    ''' <summary>
    ''' UniqueDescription reads SundryCostType, which may open that record through the database. So
    ''' ToString can run a query and can throw ApplicationException when the type id cannot be
    ''' opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return PaymentAccountOperationalCost.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key, value member and the first FieldNames entry all name the same identity
    ''' column, which the INSERT statement fills through SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentAccountOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentAccountOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The override only passes the base value through.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value OpenRecord rejects and RecordData uses to mark a row
    ''' as new. Setting Nothing or DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PaymentAccountOperationalCostId")) Then
                Return 0
            Else
                Return mDataRow.Item("PaymentAccountOperationalCostId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PaymentAccountOperationalCostId") = DBNull.Value
            Else
                mDataRow.Item("PaymentAccountOperationalCostId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column defaults to -1, so a new record reads -1 until a parent is assigned.
    ''' ValidateRecord rejects any value of 0 or below. The PaymentAccount property treats -1 as
    ''' meaning no parent to open.
    ''' </summary>
    <ComponentModel.DisplayName("Payment Account"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), Required(ErrorMessage:="Payment Account is required"), UIHint("DDLPaymentAccounts"), RadListFilter(True, 0)>
    Public Property PaymentAccountId() As Integer
        Get
            Return mDataRow.Item(PaymentAccountOperationalCost.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(PaymentAccountOperationalCost.DISPLAY_FIELDNAME) = value

        End Set
    End Property

    ''' <summary>
    ''' Cached parent object. It is reused across reads and reloaded only when its ID stops matching
    ''' PaymentAccountId.
    ''' </summary>
    Private _paymentAccount As PaymentAccount
    ''' <summary>
    ''' Lazily loads the parent account with the same system arguments and transaction. On first use
    ''' it creates a blank record. After that, whenever the cached record's ID differs from
    ''' PaymentAccountId, it either resets the record to a new blank one (when the id is -1) or
    ''' opens the record with that id. For example, if PaymentAccountId changes from 5 to 8, the
    ''' next read opens account 8. A failed open clears the cache before throwing, so the next read
    ''' starts from a fresh object.
    ''' </summary>
    Public ReadOnly Property PaymentAccount As PaymentAccount
        Get
            If _paymentAccount Is Nothing Then
                _paymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
                _paymentAccount.AddNew()
            End If
            With _paymentAccount
                If CInt(.ID) <> PaymentAccountId Then
                    If PaymentAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(PaymentAccountId)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentAccount = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentAccount
        End Get
    End Property

    ''' <summary>
    ''' The type id defaults to -1 like PaymentAccountId. ValidateRecord requires a value above 0.
    ''' Together with PaymentAccountId and Rate it forms the triple that must be unique.
    ''' </summary>
    <ComponentModel.DisplayName("Operational Cost Type"), RadPropertyKey(TABLE_NAME, "SundryCostTypeId"), Required(ErrorMessage:="Operational Cost Type is required"), UIHint("DDLSundryCostTypes"), RadListFilter(True, 0)> _
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow.Item("SundryCostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("SundryCostTypeId") = value

        End Set
    End Property

    ''' <summary>
    ''' Cached operational cost type, kept in step with SundryCostTypeId in the same way as the
    ''' cached payment account.
    ''' </summary>
    Private _sundryCostType As SundryCostType
    ''' <summary>
    ''' Same lazy-load rule as PaymentAccount: -1 resets to a blank record, any other mismatching id
    ''' is opened. An open failure discards the cache and throws ApplicationException with the open
    ''' error text. UniqueDescription depends on this property.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    ''' <summary>
    ''' Quantity is stored and filtered as Decimal. The StringLength attribute only constrains UI or
    ''' annotation validation; nothing in this class checks it. New rows start at 0.
    ''' </summary>
    <ComponentModel.DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, "Quantity"), StringLength(12)> _
    Public Property Quantity() As Decimal
        Get
            Return mDataRow.Item("Quantity")
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item("Quantity") = value

        End Set
    End Property

    ''' <summary>
    ''' Rate is part of the uniqueness key: the same account and type may appear more than once only
    ''' with different rates.
    ''' </summary>
    <ComponentModel.DisplayName("Rate"), RadPropertyKey(TABLE_NAME, "Rate"), StringLength(12)> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow.Item("Rate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item("Rate") = value

        End Set
    End Property

    <ComponentModel.DisplayName("Gst Applicable"), RadPropertyKey(TABLE_NAME, "GstApplicable"), UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow.Item("GstApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("GstApplicable") = value

        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing (the default Date) is normalised to Constants.EmptyDateValue.
    ''' RecordIsDeleted is derived from the stored value: any date other than EmptyDateValue marks
    ''' the record as deleted, and setting EmptyDateValue marks it active again, as ReActivateRecord
    ''' relies on.
    ''' </summary>
    <ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = Not value = Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value

        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing (the default Date) when the column is DBNull, which a row without
    ''' a value holds because this column has no default. AddNew fills it in memory, but the INSERT
    ''' built by CreateInsertDbCommand does not list this column.
    ''' </summary>
    <ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes read with the record. They are sent in the UPDATE's WHERE clause
    ''' and in IsTimeStampCurrent, and SaveRecord replaces them with the value returned by the
    ''' command after every successful insert or update.
    ''' </summary>
    <ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#Region " CRUD Operations "   ' Create, Read, Update & Delete both by client application and inside this class

#Region " Create "

    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = DateTime.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub


    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow.Item("PaymentAccountOperationalCostId") = 0
    End Sub

#End Region

#Region " Read "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. For any other value, ClearFilterParameters runs before
    ''' the Id is set, so the check matches on the key alone.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' The template row comes from a fresh instance's table, so its values are the mDataTableInit
    ''' defaults (0 key, -1 parent ids, EmptyDateValue). These seed the target row for the columns
    ''' listed in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim record As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
        Dim rowTemplate As DataRow = record.mDataTable.NewRow
        Me.InitDataRow(dataRow, rowTemplate, PaymentAccountOperationalCost.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup, typed to Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PaymentAccountOperationalCost.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' A value of 0 fails without touching the database. CInt also converts Nothing to 0, so
    ''' Nothing fails the same way, while a non-numeric value throws InvalidCastException. Any other
    ''' id is opened through a key-only filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record by the same three fields that ValidateRecordUsingDatabase and
    ''' FetchListTestUnique treat as unique, so at most one match is expected.
    ''' </summary>
    Public Function OpenRecordByPaymentAccountIdSundryCostTypeIdRate(ByVal paymentAccountId As Integer, ByVal sundryCostTypeId As Integer, ByVal rate As Decimal) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentAccountId() = paymentAccountId
            .SundryCostTypeId() = sundryCostTypeId
            .Rate() = rate
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for the same unique triple without loading a record into this object.
    ''' </summary>
    Public Function RecordExistsForPaymentAccountIdSundryCostTypeIdRate(ByVal paymentAccountId As Integer, ByVal sundryCostTypeId As Integer, ByVal rate As Decimal) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentAccountId() = paymentAccountId
            .SundryCostTypeId() = sundryCostTypeId
            .Rate() = rate
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Update "

#Region " Update DataRow "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Server-side flow: validate, skip if nothing changed, run the INSERT or UPDATE, flag the
    ''' parent for cost recalculation, copy back the new key and timestamp, audit, accept changes,
    ''' broadcast, then mark the object as saved. For WinForms and WCF clients only the provider
    ''' call and the optional broadcast run in this method.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim rslt As IMethodResult = New MethodResult
        ' The event type is captured before the save because mbIsNew is cleared at the end. A
        ' record that was new broadcasts Add, even though it is no longer new when the broadcast
        ' is sent.
        Dim myConcurEvent As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update)
        Dim errMsg As String

        ' WinForms and WCF clients hand the whole save to DalvaVanProvider. Validation, SQL,
        ' cost recalculation and auditing all run in the Case Else branch on the side that
        ' talks to the database.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Dim Results As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Results.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(myConcurEvent, Me.ID)
                    End If
                    Results.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Results.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return Results
            Case Else

                ' Cleared at the start of every local save and set again only when the command
                ' changes no rows. Callers can read it to know they must reload the record.
                ReOpenRequired = False

                ' Field checks run first and database checks append to the same list. Any entry
                ' stops the save before SQL runs and is returned as a single MethodResult built
                ' from the whole list.
                Dim errList As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errList)
                If errList.Count > 0 Then Return New MethodResult(errList)
                'check for changes before doing the update
                If HasChanges = False Then
                    ' An unchanged record returns Success without running SQL, recalculation,
                    ' auditing or a broadcast.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                'Save any client data
                Try
                    ' The command is an INSERT or an UPDATE depending on mbIsNew, and the
                    ' parameters are added for the same choice, because mbIsNew is passed as the
                    ' insert flag.
                    Dim myCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    ' For an UPDATE, zero rows means no row had both this id and this timestamp,
                    ' because someone else changed or removed it. The result is Stale and the
                    ' in-memory row is left with its pending changes and old timestamp.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Stale)
                    End If

                    ' Runs inside the same transaction as the write, using the PaymentAccountId
                    ' now in the row, so the parent of the saved cost is flagged.
                    RecalculateCosts()

                    ' On insert, ReturnId holds SCOPE_IDENTITY from the INSERT batch. On update it
                    ' simply echoes @WhereId, so only inserts need to copy it back.
                    If mbIsNew Then mDataRow.Item("PaymentAccountOperationalCostId") = CType(mDb.GetParameterValue(myCmd, "ReturnId"), Integer)
                    If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")

                    ' SaveRecordAudit runs before AcceptChanges, so the row still carries its
                    ' original values at that point.
                    SaveRecordAudit(myConcurEvent)

                    ' After AcceptChanges the row's original and current values are the same,
                    ' which sets the baseline for the next change check.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(myConcurEvent, Me.ID)
                    End If
                    ' From here on, updates and timestamp checks target this key. For example, an
                    ' insert that returned 42 sets OldId to 42, so the next UPDATE uses @WhereId =
                    ' 42.
                    Me.OldId = Me.ID

                    mbIsNew = False
                    rslt.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    errMsg = "Error Saving Payment Account Operational Cost"
                    rslt = New MethodResult(errMsg, ex)
                End Try
                Return rslt
        End Select
    End Function

#Region " Save Checked Data "

    ''' <summary>
    ''' Brings the set of cost types under one payment account in line with a checklist. Each
    ''' checked type id gets a record if none exists, and each unchecked type id has its records
    ''' deleted. For example, parent 10 with checked {3, 4} and unchecked {5} inserts 10/3 and 10/4
    ''' where missing and deletes the 10/5 records. The first failing save or delete returns at
    ''' once, and earlier changes in the loop are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Dim Results As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Results.ErrorMessage) Then
                    Results.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Results.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return Results
            Case Else
                ' CInt throws when parentId is Nothing-free but non-numeric. A parentId of Nothing
                ' becomes 0, and ValidateRecord then rejects the inserts it leads to.
                Dim imeParentId As Integer = CInt(parentId)

                ' The same filter object is cleared and refilled for every value.
                ' ClearFilterParameters must run before the keys are set so that the previous
                ' iteration's criteria do not carry over.
                Dim strWhereClause As New PaymentAccountOperationalCost.FilterArguments
                With strWhereClause

                    ' insert the new checked records
                    For counter As Integer = 0 To checkedValues.Length - 1
                        Dim copyFromTemplateId As Integer = CInt(checkedValues(counter))
                        .ClearFilterParameters()
                        .PaymentAccountId() = imeParentId
                        .SundryCostTypeId() = copyFromTemplateId

                        ' The existence test matches account and type only, ignoring Rate. So a
                        ' pair that already exists at any rate counts as present and is not
                        ' inserted again.
                        If Not RecordExists(strWhereClause) Then
                            ' This object is reused as the new record. Each inserted row takes the
                            ' defaults: Quantity 0, Rate 0 and GST not applicable.
                            AddNew()
                            PaymentAccountId = imeParentId
                            SundryCostTypeId = copyFromTemplateId

                            ' Each insert is saved without broadcasting events and goes through
                            ' full validation, including the uniqueness check on account, type and
                            ' Rate 0.
                            Dim rslt As IMethodResult = SaveRecord(False)
                            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rslt
                            End If
                        End If
                    Next

                    ' remove the unchecked records
                    For counter As Integer = 0 To unCheckedValues.Length - 1
                        Dim removeId As Integer = CInt(unCheckedValues(counter))
                        .ClearFilterParameters()
                        .PaymentAccountId() = imeParentId
                        .SundryCostTypeId() = removeId
                        If RecordExists(strWhereClause) Then
                            ' EnforceDelete stays True on this object after the loop.
                            ' GetDeleteFilterArguments and DeleteRecord read it later.
                            EnforceDelete = True
                            ' The arguments are: do not broadcast, ignore warnings. Every record
                            ' matching the account and type is targeted.
                            Dim rslt As IMethodResult = DeleteRecordsByFilterArguments(strWhereClause, False, True)
                            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rslt
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the text and the parameters agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("INSERT INTO [dbo].[PaymentAccountOperationalCost](")
        strSQL.Append(PaymentAccountOperationalCost.DISPLAY_FIELDNAME)
        strSQL.Append(", SundryCostTypeId")
        strSQL.Append(", Quantity")
        strSQL.Append(", Rate")
        strSQL.Append(", GstApplicable")
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @PaymentAccountId")
        strSQL.Append(", @SundryCostTypeId")
        strSQL.Append(", @Quantity")
        strSQL.Append(", @Rate")
        strSQL.Append(", @GstApplicable")
        strSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY is limited to the current scope, so an identity generated elsewhere, such
        ' as in a trigger, does not end up in @ReturnId.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountOperationalCost] WHERE PaymentAccountOperationalCostId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    ''' <summary>
    ''' The UPDATE only matches when both the original key (OldId) and the timestamp read with the
    ''' record still match. Any concurrent change alters the timestamp, so the update then touches
    ''' no rows, which SaveRecord reports as Stale. The trailing SELECT returns the refreshed
    ''' timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("UPDATE [dbo].[PaymentAccountOperationalCost] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE PaymentAccountOperationalCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccountOperationalCost] WHERE PaymentAccountOperationalCostId=@WhereId")
        Dim myCmd As Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' OldId is used rather than ID, so the WHERE clause targets the row as loaded even if ID
        ' has been changed in memory.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function

    ''' <summary>
    ''' Parameter names must match the placeholders in the INSERT text and in whatever
    ''' SaveRecordUpdateSQLGet returns. DISPLAY_FIELDNAME yields the PaymentAccountId parameter.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, PaymentAccountOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, PaymentAccountId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand so a SqlDbType.Binary parameter can be added directly.
        ' A Database that produces any other command type would throw InvalidCastException here.
        Dim timeStamp As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter is output only. An update sends the
        ' current value for the WHERE match and receives the new one through the same parameter.
        If bIsInsert Then
            timeStamp.Direction = ParameterDirection.Output
        Else
            timeStamp.Direction = ParameterDirection.InputOutput
            timeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is declared on both paths because both SQL batches assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#End Region

#Region " Validate Data "

    ''' <summary>
    ''' Checks only that both parent ids are above 0. The -1 column defaults fail this check, so a
    ''' record whose parents were never set reports both fields.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        If PaymentAccountId <= 0 Then
            errors.Add(New ValidateRecordResult(PaymentAccountOperationalCost.DISPLAY_FIELDNAME, "Payment Account must be specified."))
        End If
        If SundryCostTypeId <= 0 Then
            errors.Add(New ValidateRecordResult("SundryCostTypeId", "Operational Cost Type must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same account, type and rate. Any count above 0 adds a duplicate
    ''' error. The timestamp check then runs whether or not the count was skipped.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        If SkipDbUniquesness And Me.IsNew Then
            'Do nothing.
        Else
            Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
            With filterArgs
                .PaymentAccountId = PaymentAccountId
                .SundryCostTypeId = SundryCostTypeId
                .Rate = Rate
                ' Excludes the record itself, so re-saving an unchanged key does not count as a
                ' duplicate. A new record has ID 0, so it is compared against every row.
                .Id("<>") = ID
            End With

            Dim iCount As Integer
            ' The filter's WHERE clause, including the default DeletedDate parameter from the
            ' constructor, is appended to this COUNT query by Data.CreateCommand.
            Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PaymentAccountOperationalCostId) AS Tally FROM [dbo].[PaymentAccountOperationalCost] ")
                iCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCmd, 0)
            End Using
            If iCount > 0 Then
                errors.Add(New ValidateRecordResult("PaymentAccountOperationalCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with the in-memory timestamp and lets the base overload
    ''' decide whether it is still current. The literal length test is never zero, so the lookup
    ''' always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " Delete "

    ''' <summary>
    ''' Locally the record is loaded into this object first, so this object's row is replaced by the
    ''' record being deleted. Then come the deletability check, the child deletion, the delete
    ''' statement, the audit, cost recalculation and the broadcast. WinForms and WCF pass the
    ''' current EnforceDelete flag to the provider.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim rslt As IMethodResult
        Dim strR As String

        ' Equals on the boxed value matches only an Integer 0. A zero of another type, such as a
        ' Long or the string "0", passes this check and reaches OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentAccountOperationalCostId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Dim Results As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, Results.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeletePermanent, value)
                    End If
                    Results.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Results.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return Results
            Case Else
                Try

                    ' Loads the target into this object. A failed open is returned after the
                    ' already-deleted test.
                    rslt = Me.OpenRecord(value)
                    'check if record has already been deleted
                    If rslt.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then Return rslt

                    ' The deletability check is called with ignoreWarnings True whatever the
                    ' caller passed. On the local path that call also sets EnforceDelete on this
                    ' object.
                    rslt = DeleteRecordOK(value, True)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rslt
                    End If

                    rslt = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rslt
                    End If

                    Dim strWhereClause As New PaymentAccountOperationalCost.FilterArguments
                    With strWhereClause
                        .ClearFilterParameters()
                        .Id() = value
                        ' The key-only filter is passed to the base CreateDeleteDbCommand, which
                        ' builds the statement. The number of rows affected is not checked.
                        Using myCmd As Common.DbCommand = Me.CreateDeleteDbCommand(strWhereClause)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using
                    End With

                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    ' PaymentAccountId still holds the value loaded by OpenRecord, so the deleted
                    ' record's own parent account is flagged for recalculation.
                    RecalculateCosts()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeletePermanent, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SqlExceptions carrying this error number are passed through
                    ' CoreApplication's foreign-key message. Any other exception returns the
                    ' generic delete error.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    strR = "Error Deleting '" & ClassNameToText & "' Record: " & ex.Message
                    Return New MethodResult(strR, ex)
                End Try
        End Select
    End Function

#End Region

#Region " Delete OK "
    ''' <summary>
    ''' WinForms and WCF ask the provider, which fills the error and warning text. Locally,
    ''' EnforceDelete is set on this object first. Then the result follows the text held in Results:
    ''' an error returns Results, ignoreWarnings returns Success, a warning returns Results, and
    ''' otherwise Results is marked Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim strResult As String
        Dim Results As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Results.ErrorMessage, Results.WarningMessage, ignoreWarnings) Then
                    Results.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Results.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return Results
            Case Else

                strResult = Me.ClassNameAsWords
                EnforceDelete = True
                If Len(Results.ErrorMessage) > 0 Then
                    Return Results
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(Results.WarningMessage) > 0 Then
                    Return Results
                Else
                    Results.Result = IMethodResult.MethodResultStatus.Success
                    Return Results
                End If
        End Select
    End Function

#End Region

#Region " Delete All Records By Ids "

    ''' <summary>
    ''' Hands the work to the base routine with a new helper instance. That instance is built from
    ''' mSysArgs only, without passing this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentAccountOperationalCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
#End Region

#Region " Delete All "
    ''' <summary>
    ''' Targets every record matching a fresh filter, without broadcasting events and without
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'second argument should always be false to ensure all IDs are retrieved regardless of whether EnforceDelete has been set to true
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " Delete Children "
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Account Operational Cost", ex)
        End Try
    End Function
#End Region

#Region " Delete By Foreign Keys "

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the fresh filter before the caller
    ''' adds its key. Otherwise the filter keeps what its constructor set up, including the default
    ''' DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentAccountOperationalCost.FilterArguments
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every operational cost under one payment account, using the EnforceDelete-aware
    ''' filter.
    ''' </summary>
    Public Function DeleteRecordsByPaymentAccountId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentAccountOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentAccountId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every operational cost that uses the given cost type, across all payment accounts.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentAccountOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Re-Activate "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            ' A separate instance is opened, so this object's own row is left untouched. Open and
            ' save failures surface as InvalidOperationException carrying the result's error text.
            Dim record As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            Dim rslt As IMethodResult = record.OpenRecord(value)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(rslt.ErrorMessage)
            End If
            ' The date is captured before it is cleared and moved one minute earlier. For example,
            ' a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue through the property also clears RecordIsDeleted. The save
            ' then goes through the full path: validation, timestamp check and cost recalculation.
            record.DeletedDate = Constants.EmptyDateValue
            rslt = record.SaveRecord()
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(rslt.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region " FilterArguments Class "

    ''' <summary>
    ''' Filter Arguments Class for class PaymentAccountOperationalCost. Inherits BaseFilterArguments.
    ''' </summary>
    ''' <remarks>
    ''' Fields used as class level constants inside the filter arguments class.
    ''' </remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' List-valued filter on the parent account column. FlagPaymentAccountForCostRecalculation
        ''' uses the same pattern on another type, and FetchParentIds uses Ids, to filter on a whole
        ''' batch in one query.
        ''' </summary>
        Public Overloads Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(PaymentAccountOperationalCost.TABLE_NAME, PaymentAccountOperationalCost.DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(PaymentAccountOperationalCost.TABLE_NAME, PaymentAccountOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List-valued key filter. FetchParentIds sets it with up to 1000 ids per query.
        ''' </summary>
        Public Overloads Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(PaymentAccountOperationalCost.TABLE_NAME, "PaymentAccountOperationalCostId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "PaymentAccountOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-key filter with an optional operator. For example, Id("&lt;&gt;") = 5 excludes
        ''' record 5, as the uniqueness check does with the record's own ID.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentAccountOperationalCost.TABLE_NAME, "PaymentAccountOperationalCostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "PaymentAccountOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each typed getter returns the default given to GetFilterValue when no filter is set: 0
        ''' for ids, 0D for decimals and Nothing for Boolean, Date and Byte().
        ''' </summary>
        Public Overloads Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentAccountOperationalCost.TABLE_NAME, PaymentAccountOperationalCost.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, PaymentAccountOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentAccountOperationalCost.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PaymentAccountOperationalCost.TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PaymentAccountOperationalCost.TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PaymentAccountOperationalCost.TABLE_NAME, "GstApplicable", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Callers in this class pass "&gt;=" to keep records whose DeletedDate is on or after a
        ''' cut-off date.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentAccountOperationalCost.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentAccountOperationalCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentAccountOperationalCost.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentAccountOperationalCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PaymentAccountOperationalCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PaymentAccountOperationalCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every filter starts with the default DeletedDate parameter. OpenRecord, RecordExists and
        ''' the save and delete helpers call ClearFilterParameters before setting keys, while the
        ''' list and count helpers keep it and add their own DeletedDate("&gt;=") bound.
        ''' </summary>
        Public Sub New()
            MyBase.new()
            Me.AddDefaultDeletedDateParameter(PaymentAccountOperationalCost.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#Region " Field Names Class "

    ''' <summary>
    ''' Id and PaymentAccountOperationalCostId name the same column. ToArray lists each column once,
    ''' in the same order as OpenRecordSelect and mDataTableInit.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PaymentAccountOperationalCostId"

        Public Const PaymentAccountOperationalCostId As String = "PaymentAccountOperationalCostId"

        Public Const PaymentAccountId As String = "PaymentAccountId"

        Public Const SundryCostTypeId As String = "SundryCostTypeId"

        Public Const Quantity As String = "Quantity"

        Public Const Rate As String = "Rate"

        Public Const GstApplicable As String = "GstApplicable"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same column list and order as GetOpenRecordSelect. The bulk loaders rely on it to feed
        ''' OpenRecordByDataRow, so the two must stay in step.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentAccountOperationalCostId, PaymentAccountId, SundryCostTypeId, Quantity, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentAccountOperationalCost]"

        ''' <summary>
        ''' Prefixes each column with the table name and joins them with commas, for example
        ''' "[dbo].[PaymentAccountOperationalCost].PaymentAccountOperationalCostId,[dbo].[PaymentAccountOperationalCost].PaymentAccountId,...".
        ''' </summary>
        Public Shared Function FieldsWithTableName() As String
            Dim flds As New List(Of String)
            FieldNames.ToArray.ToList.ForEach(Sub(f) flds.Add($"{TABLE_NAME}.{f}"))
            Return String.Join(",", flds)
        End Function

        Public Shared Function ToArray() As String()
            Return New String() {PaymentAccountOperationalCostId,
                        PaymentAccountId,
                        SundryCostTypeId,
                        Quantity,
                        Rate,
                        GstApplicable,
                        DeletedDate,
                        CreatedDateTime,
                        ConcurTimeStamp}
        End Function

    End Class
#End Region

#End Region

#Region " Bulk Fetch Routines "

#Region " List Routines "

    ''' <summary>
    ''' Passes a fresh filter, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Function PaymentAccountOperationalCosts() As IQueryable(Of PaymentAccountOperationalCost)
        Return PaymentAccountOperationalCosts(New PaymentAccountOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one query and builds one object per row, each sharing this object's system arguments
    ''' and transaction. The list is copied to an array before AsQueryable, so any further LINQ runs
    ''' in memory, not in SQL.
    ''' </summary>
    Private Function PaymentAccountOperationalCosts(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentAccountOperationalCost)
        Dim records As New List(Of PaymentAccountOperationalCost)
        Dim datTable As DataTable
        Dim record As PaymentAccountOperationalCost
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strWhere As String = String.Empty
        Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentAccountOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' WinForms and WCF defer to the provider. Locally, only an empty OptionalStringArgument is
    ''' accepted, and any other value throws NotImplementedException. VB's string comparison in
    ''' Select Case treats Nothing as "", so Nothing also takes the default query.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSQL = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                strWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentAccountOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps a cost whose payment account row is missing, listed with a NULL
    ''' description. Rows are sorted by the account description. No client-type split happens here;
    ''' the base overload receives the assembled SQL pieces.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strSQL = "SELECT  [dbo].[PaymentAccountOperationalCost].PaymentAccountOperationalCostId As [ID], [dbo].[PaymentAccount].PaymentAccountDescription AS [Payment Account] FROM [dbo].[PaymentAccountOperationalCost]  LEFT OUTER JOIN [dbo].[PaymentAccount] ON [dbo].[PaymentAccountOperationalCost].PaymentAccountId = [dbo].[PaymentAccount].PaymentAccountId"
                strOrderBy = " ORDER BY dbo.PaymentAccount.PaymentAccountDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' Checks a DataTable row for duplicates on the same triple the database check uses.
    ''' GetMappedFieldNames first translates the names into the table's column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME, "SundryCostTypeId", "Rate"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh one. The query returns a literal 0 as [Quantity]
    ''' rather than the stored value. The INNER JOINs leave out any cost whose account, cost type or
    ''' that type's charge method has no matching row.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New PaymentAccountOperationalCost.FilterArguments
        End If
        Dim strSQL As String
        Dim strGroupBy As String
        Dim strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[PaymentAccountOperationalCost].PaymentAccountOperationalCostId AS [ID], dbo.PaymentAccount.PaymentAccountId, dbo.PaymentAccount.PaymentAccountDescription AS [Payment Account], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], dbo.ChargeMethod.ChargeMethodDescription AS [Charge Method], [dbo].[PaymentAccountOperationalCost].Rate AS [Rate], 0 AS [Quantity], [dbo].[PaymentAccountOperationalCost].GstApplicable AS [Gst Applicable], [dbo].[PaymentAccountOperationalCost].DeletedDate AS [Deleted Date], [dbo].[PaymentAccountOperationalCost].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentAccountOperationalCost]  INNER JOIN dbo.PaymentAccount ON [dbo].[PaymentAccountOperationalCost].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId] INNER JOIN dbo.SundryCostType ON [dbo].[PaymentAccountOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.ChargeMethod ON [dbo].[SundryCostType].[ChargeMethodId] = dbo.ChargeMethod.[ChargeMethodId]"
                strGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally, so every local call throws NotImplementedException
    ''' naming the requested fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No operations are implemented locally. Every local call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: the local branch rejects every fetch name, setting errMsg and
    ''' returning False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPaymentAccountOperationalCosts() As List(Of PaymentAccountOperationalCost)
        ' Passes Nothing rather than a fresh FilterArguments, so this class supplies no default
        ' DeletedDate parameter here. Data.CreateCommand receives the Nothing filter.
        Return ListAsPaymentAccountOperationalCosts(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loading as PaymentAccountOperationalCosts, but it returns the List itself
    ''' instead of a queryable array.
    ''' </summary>
    Private Function ListAsPaymentAccountOperationalCosts(ByVal filterArgs As IFilterArguments) As List(Of PaymentAccountOperationalCost)
        Dim records As New List(Of PaymentAccountOperationalCost)
        Dim datTable As DataTable
        Dim record As PaymentAccountOperationalCost
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strWhere As String = String.Empty
        Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties selects only the named properties. Each returned row is
    ''' loaded into a new instance sharing this object's transaction.
    ''' </summary>
    Public Function ListAsPaymentAccountOperationalCostsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentAccountOperationalCost)
        Dim records As New List(Of PaymentAccountOperationalCost)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim record As PaymentAccountOperationalCost
        For Each row As DataRow In datTable.Rows
            record = New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function

#End Region

#Region " GetList Routines "

#Region " PaymentAccountId Bulk Fetch Routine "

    ''' <summary>
    ''' Combines the parent key with a DeletedDate lower bound. Records deleted before the given
    ''' date are left out, in addition to the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overloads Function PaymentAccountOperationalCostsByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentAccountId() = value
        End With
        Return PaymentAccountOperationalCosts(filterArgs)
    End Function

    ''' <summary>
    ''' Same account and deletion filter as above, returned through ListAsDataTable, so WinForms and
    ''' WCF clients are served by the provider.
    ''' </summary>
    Public Overloads Function ListAsDataTableByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentAccountId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsPaymentAccountOperationalCostsByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentAccountId() = value
        End With
        Return ListAsPaymentAccountOperationalCosts(filterArgs)
    End Function

    ''' <summary>
    ''' Same account and deletion filter, shaped by the combo query with its PaymentAccount
    ''' description join.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentAccountId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " SundryCostTypeId Bulk Fetch Routine "

    ''' <summary>
    ''' The cost-type counterparts mirror the PaymentAccountId set: the same DeletedDate bound,
    ''' keyed on SundryCostTypeId instead.
    ''' </summary>
    Public Overloads Function PaymentAccountOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId() = value
        End With
        Return PaymentAccountOperationalCosts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsPaymentAccountOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId() = value
        End With
        Return ListAsPaymentAccountOperationalCosts(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " DeletedDate Bulk Fetch Routine "

    ''' <summary>
    ''' Filters on the DeletedDate bound alone, across all accounts and types.
    ''' </summary>
    Public Overloads Function PaymentAccountOperationalCostsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PaymentAccountOperationalCosts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsPaymentAccountOperationalCostsByDeletedDate(ByVal value As Date) As List(Of PaymentAccountOperationalCost)
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPaymentAccountOperationalCosts(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region " RecordCount Routines "

#Region " RecordCountByPaymentAccountId Routine "

    ''' <summary>
    ''' Counts through the base RecordCount with the same account and deletion filter the list
    ''' routines use, so the count matches those lists.
    ''' </summary>
    Public Function RecordCountByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentAccountId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " RecordCountBySundryCostTypeId Routine "

    ''' <summary>
    ''' Cost-type version of the count, with the same DeletedDate lower bound.
    ''' </summary>
    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " RecordCountByDeletedDate Routine "

    ''' <summary>
    ''' Counts every record whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PaymentAccountOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.new()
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

    ''' <summary>
    ''' Runs after the base setup. It sets the class name used in this object's error messages and
    ''' turns on UsesDeletedDate for the base class.
    ''' </summary>
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " Bulk Fetch Routines "

    ''' <summary>
    ''' Must list the same columns in the same order as FieldNames.OpenRecordSelect and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentAccountOperationalCostId, " & _
            "PaymentAccountId, " & _
            "SundryCostTypeId, " & _
            "Quantity, " & _
            "Rate, " & _
            "GstApplicable, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp" & _
            " FROM [dbo].[PaymentAccountOperationalCost]"
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter builds a row if none exists,
    ''' copies the dictionary in, then derives the state from the data: OldId from the key, new when
    ''' the key is 0, deleted when DeletedDate is not EmptyDateValue. For example, key 17 with
    ''' EmptyDateValue gives OldId 17, not new and not deleted.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CInt(mDataRow.Item("PaymentAccountOperationalCostId")) = 0
            Me.RecordIsDeleted = Not Me.DeletedDate = Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the row layout every instance uses. The -1 parent defaults keep the Integer getters
    ''' away from DBNull and act as the unset marker for the parent properties. CreatedDateTime has
    ''' no default and stays DBNull until set. A Nothing default on the timestamp column leaves it
    ''' null, which the ConcurTimeStamp getter returns as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim x As New DataColumn("PaymentAccountOperationalCostId", GetType(Integer))
            With x
                .DefaultValue = 0
            End With
            .Columns.Add(x)
            x = New DataColumn(PaymentAccountOperationalCost.DISPLAY_FIELDNAME, GetType(Integer))
            With x
                .DefaultValue = -1
            End With
            .Columns.Add(x)
            x = New DataColumn("SundryCostTypeId", GetType(Integer))
            With x
                .DefaultValue = -1
            End With
            .Columns.Add(x)
            x = New DataColumn("Quantity", GetType(Decimal))
            With x
                .DefaultValue = 0
            End With
            .Columns.Add(x)
            x = New DataColumn("Rate", GetType(Decimal))
            With x
                .DefaultValue = 0
            End With
            .Columns.Add(x)
            x = New DataColumn("GstApplicable", GetType(Boolean))
            With x
                .DefaultValue = False
            End With
            .Columns.Add(x)
            x = New DataColumn("DeletedDate", GetType(DateTime))
            With x
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add(x)
            x = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(x)
            x = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            With x
                .DefaultValue = Nothing
            End With
            .Columns.Add(x)
        End With
    End Sub
#End Region

#Region " Parent Constructors "

    ''' <summary>
    ''' Alias for PaymentAccountId, so code that works with generic parents can read or set the
    ''' account without knowing this column name.
    ''' </summary>
    Public Property ParentId As Integer
        Get
            Return PaymentAccountId
        End Get
        Set(value As Integer)
            PaymentAccountId = value
        End Set
    End Property

#End Region

#Region " Fetch Parent Ids "

    ''' <summary>
    ''' Return the parent Ids of the operational cost records provided by fetching them in batches for improved efficiency.
    ''' </summary>
    ''' <param name="costIds"></param>
    ''' <remarks></remarks>
    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds

        ' Loads only the PaymentAccountId column for the given cost ids in batches of up to 1000,
        ' merges the batches into one table, and returns the distinct parent ids. For example,
        ' 2500 ids run three queries (1000, 1000, 500). An empty input returns an empty sequence.
        ' Any exception comes back as a failed ReturnValue instead of being thrown.
        Try
            Dim costRecords As New DataTable

            For Each batch In RadExtensions.InBatches(costIds, 1000)
                Dim filter As New FilterArguments
                With filter
                    .Ids() = batch.ToList()
                End With

                costRecords.Merge(Me.FetchListWithProperties(filter, {DISPLAY_FIELDNAME}))
            Next

            ' NzInt reads the column from each merged row. Distinct removes repeats when several
            ' costs share a parent.
            Dim parentIds = (From dr As DataRow In costRecords Select dr.NzInt(DISPLAY_FIELDNAME)).Distinct

            Return New ReturnValue(Of IEnumerable(Of Integer))(parentIds)
        Catch ex As Exception
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function

#End Region

#Region " Flag Parent Payment Account For Cost Recalculation "

    ''' <summary>
    ''' Flag the current object's parent payment account for cost recalculation, returning success or failure.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecalculateCosts() As IMethodResult
        ' Flags only this object's current parent account. SaveRecord and DeleteRecord call this
        ' after their SQL runs, inside the same transaction.
        Dim parentIds() As Integer = {Me.PaymentAccountId}

        Return FlagPaymentAccountForCostRecalculation(mSysArgs, mDbTransaction, parentIds)
    End Function

#End Region


    ''' <summary>
    ''' Built from the cost type's description followed by the rate formatted by FormatCurrency with
    ''' the current culture, for example "&lt;type description&gt; (&lt;rate as currency&gt;)".
    ''' Reading SundryCostType may query the database or throw when the type id cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder()
            If description.Length > 0 Then description.Append(", ")

            description.Append(Me.SundryCostType.UniqueDescription)
            description.Append($" ({FormatCurrency(Rate)})")
            Return description.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Opens the requested record into a new instance with this object's arguments and transaction.
    ''' Any failed open throws ApplicationException rather than returning an empty object.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim object_ As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = object_.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & object_.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return object_
    End Function


    ''' <summary>
    ''' Lists the characteristics attached to one operational cost. The parent-kind id is fixed, the
    ''' cost id goes in UniqueParentId, and only characteristics whose DeletedDate is strictly later
    ''' than the given date are kept. Only the value, type and date-range properties are loaded.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim filterArgsCharacteristic As New DorleZa.BusinessObjects.OperationalCostCharacteristic.FilterArguments
        With filterArgsCharacteristic
            .CharacteristicParentId() = 7
            .UniqueParentId() = value
            .DeletedDate(">") = deleted
        End With
        Dim record = New DorleZa.BusinessObjects.OperationalCostCharacteristic(mSysArgs, mDbTransaction)
        Dim flds = {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"}
        Return record.ListAsOperationalCostCharacteristicsWithProperties(filterArgsCharacteristic, flds)
    End Function

    ''' <summary>
    ''' Return the record with the given Id, or all records when no Id is given.
    ''' </summary>
    ''' <param name="objectId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableById(objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        ' A positive id returns that record. Any other id uses Id <> -1, which matches every real
        ' key, so 0 returns all records, subject to the default DeletedDate parameter.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            If objectId > 0 Then
                .Id() = objectId
            Else
                .Id("<>") = -1
            End If
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDataTableByParentId(parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Return Me.ListAsDataTableById(parentId)
    End Function


    ''' <summary>
    ''' Reports the primary key column, the same name ListAsDataTableById filters on.
    ''' </summary>
    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return PaymentAccountOperationalCost.FieldNames.PaymentAccountOperationalCostId
        End Get
    End Property

#Region " Flag Payment Account For Cost Recalculation "

    ''' <summary>
    ''' Flag payment accounts for costs to be recalculated (Used after costs are changed).
    ''' </summary>
    ''' <param name="paymentAccountIds"></param>
    ''' <remarks></remarks>
    Public Shared Function FlagPaymentAccountForCostRecalculation(sysArgs As ISystemArguments, tran As Common.DbTransaction, paymentAccountIds As IEnumerable(Of Integer)) As IMethodResult

        ' Takes the distinct account ids in batches of up to 500 and sets
        ' RequiresCostRecalculation to True on the DespatchProductSummary rows of each batch. For
        ' example, 1200 distinct ids run three updates (500, 500, 200). An empty input updates
        ' nothing and returns Success. ThrowIfError turns a failed batch into an exception, so
        ' processing stops at that batch and the exception is returned as the result. Batches
        ' already updated are not reverted here.
        Try
            For Each batch In RadExtensions.InBatches(paymentAccountIds.Distinct, 500)
                Dim updates As New BulkUpdateField("RequiresCostRecalculation", True)

                Dim filter = New DespatchProductSummary.FilterArguments()
                filter.PaymentAccountIds("=") = batch.ToList()

                Dim update As New DespatchProductSummary(sysArgs, tran)
                ' The update runs on the transaction passed in, so the flag is written together
                ' with the cost change that triggered it.
                update.BulkUpdateFields(filter, True, {updates}).ThrowIfError()
            Next
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

End Class
