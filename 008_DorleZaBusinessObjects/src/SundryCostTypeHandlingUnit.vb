' Maps one row of the SundryCostTypeHandlingUnit table, which links a sundry cost type id to a
' handling unit id, onto a business object whose values live in one DataRow, mDataRow. Win and web
' clients hand saves, deletes, lists and generic operations to mSysArgs.DalvaVanProvider. Other
' client types build parameterised SQL here and run it through base class helpers on
' mDbTransaction. Saves check optimistic concurrency through the ConcurTimeStamp column, and OldId
' holds the id that updates and timestamp checks target. The nested FieldNames and FilterArguments
' classes feed column names and typed filters to every query method.
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

''' <summary>
''' Each instance holds one record in mDataRow, plus the flags mbIsNew, OldId and RecordIsDeleted.
''' AddNew, Clone, RecordData and SaveRecord keep these in step with the row.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class SundryCostTypeHandlingUnit
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' Names the SundryCostTypeId column. It serves as the display member, the DataRow column key
    ''' and the command parameter name, so it must stay equal to FieldNames.SundryCostTypeId, which
    ''' the insert SQL uses for the same placeholder.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SundryCostTypeId"
    Public Const ClassNameToText As String = "Sundry Cost Type Handling Unit"
    Public Const TABLE_NAME As String = "[dbo].[SundryCostTypeHandlingUnit]"

#End Region

#Region " Reference variables "

    ''' <summary>
    ''' Cached related objects. The SundryCostType and HandlingUnit properties fill them on first
    ''' read and re-open them whenever the stored id no longer matches the cached object's id.
    ''' </summary>
    Private _sundryCostType As DorleZa.BusinessObjects.SundryCostType
    Private _handlingUnit As DorleZa.BusinessObjects.HandlingUnit
    Public SkipDbUniquesness As Boolean

#End Region

#Region " Concurrency Error Message"

    ''' <summary>
    ''' Text of the validation error that ValidateRecordUsingDatabase adds when the stored
    ''' ConcurTimeStamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " List SQL "

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SundryCostTypeId"
    ''' <summary>
    ''' Base query for ListAsDataTable. The sundry cost type column comes back under the caption
    ''' [Sundry Cost Type], the other two columns keep their names, and LIST_SQL_ORDER_BY is
    ''' appended after any WHERE text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SundryCostTypeHandlingUnitId, SundryCostTypeId As [Sundry Cost Type], HandlingUnitId FROM [dbo].[SundryCostTypeHandlingUnit]"

#End Region

#Region " Create Instance of Filter Arguments "

    ''' <summary>
    ''' Gives the base class a filter object of this entity's own FilterArguments type, so generic
    ''' base code can build filters on this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function


#End Region

#Region " Constructors "

    ''' <summary>
    ''' The overloads differ only in whether system arguments and a DbTransaction reach the base.
    ''' Objects this class creates for its own records mostly pass mSysArgs and mDbTransaction on,
    ''' so their work shares the same transaction.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first. It then sets the caption used in error messages,
    ''' ClassNameAsWords, and marks the entity as soft-deleted through a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Implementation of Interface Properties/Methods "

#Region " Can  Perform Broadcast Events "

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. ID maps to the
    ''' primary key column, the other listed members map to identically named columns, and any other
    ''' member, such as SundryCostType or HandlingUnit, raises NotSupportedException.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.SundryCostTypeHandlingUnitId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "HandlingUnitId"
                Return "HandlingUnitId"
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

#End Region

#Region " Generic UI Enabled "

    ''' <summary>
    ''' Indicates if the Generic UI is enabled and supported for this entity.
    ''' </summary>
    ''' <value>False - use custom UI.</value>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns UniqueDescription, which is just the sundry cost type id as text. For example,
    ''' SundryCostTypeId 12 gives "12".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (UniqueDescription)
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sReturn As New StringBuilder
            If sReturn.Length > 0 Then sReturn.Append(", ")
            ' The description holds only the cost type id. Two links to the same cost type with
            ' different handling units therefore produce the same text.
            sReturn.Append(SundryCostTypeId.ToString)
            Return sReturn.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are both the SundryCostTypeHandlingUnitId column, while
    ''' DisplayMember is the SundryCostTypeId column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SundryCostTypeHandlingUnitId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SundryCostTypeHandlingUnitId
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Reads the primary key directly from mDataRow and reports a DBNull key as 0. Zero is also the
    ''' value that marks a record as new in RecordData and that OpenRecord refuses.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SundryCostTypeHandlingUnitId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SundryCostTypeHandlingUnitId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the key column never holds a null
            ' reference.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.SundryCostTypeHandlingUnitId) = DBNull.Value
            Else
                mDataRow(FieldNames.SundryCostTypeHandlingUnitId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer view of the SundryCostTypeId column. The attributes supply the caption, the required
    ''' check, the DDLSundryCostTypes editor hint and list filtering. A fresh row holds -1 here (see
    ''' mDataTableInit), which ValidateRecord treats as not chosen.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.SundryCostTypeId)> _
    <System.ComponentModel.DisplayName("Sundry Cost Type")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sundry Cost Type is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLSundryCostTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds a SundryCostType object on the same system arguments and transaction. Each
    ''' read then keeps that object in line with the current SundryCostTypeId.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As DorleZa.BusinessObjects.SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New DorleZa.BusinessObjects.SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                ' Re-syncs only when the cached object's id differs. The unset value -1 gives a
                ' blank new object, and any other id is opened. For example, with SundryCostTypeId
                ' 7 and a cached object on id 3, OpenRecord(7) is called.
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' Clears the cache before throwing ApplicationException, so the next
                            ' read builds a new object rather than reusing the one whose open
                            ' failed.
                            _sundryCostType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitId)> _
    <System.ComponentModel.DisplayName("Handling Unit")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Handling Unit is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLHandlingUnits")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property HandlingUnitId() As Integer
        Get
            Return mDataRow(FieldNames.HandlingUnitId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.HandlingUnitId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy load and re-sync as SundryCostType, keyed on HandlingUnitId. The value -1 yields a
    ''' blank new object, any other differing id is opened, and a failed open clears the cache and
    ''' throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As DorleZa.BusinessObjects.HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New DorleZa.BusinessObjects.HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(HandlingUnitId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _handlingUnit = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property

    ''' <summary>Date record deleted.</summary>
    ''' <value>value</value>
    ''' <returns>Date</returns>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Normalises Date.MinValue to the library's empty-date constant, so callers can clear
            ' a deletion with either value. RecordIsDeleted then follows the stored value:
            ' Date.MinValue leaves it False, and any date other than the empty constant sets it
            ' True.
            If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Date.MinValue when the row holds DBNull here. The insert command never
            ' writes this column, so the local stamp from AddNew is what the object holds after
            ' saving a new record.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Reports DBNull as Nothing. SaveRecord copies the command's output timestamp into
            ' this column after each successful save, and the next update must match that value.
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

#Region "AddNew"
    ''' <summary>Add a new record</summary>
    ''' <remarks>The data row to contain the new record is constructed and values defaulted.
    ''' Record is not effective until the SaveRecord is performed.</remarks>
    Public Overrides Sub AddNew()
        ' Resets the state flags before replacing the row, so a following SaveRecord takes the
        ' insert path. OldId 0 means the object holds no loaded database row.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime has no column default, so it is stamped here from the local clock.
        ' DeletedDate is set explicitly to the empty-date constant so the new record starts
        ' undeleted.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
#End Region

#Region "Clone"
    ''' <summary>Clone an existing record.</summary>
    ''' <remarks>The original record to be cloned must have been opened. After invoking this method
    ''' some properties MUST be changed before the record is saved. At minimum the unique fields on the Db
    ''' must be changed to values that will not cause a unique constraint failure.</remarks>
    Public Overrides Sub Clone()
        ' Keeps every field value of the opened record but zeroes the key and marks the object
        ' new, so the next SaveRecord inserts a copy instead of updating the original.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.SundryCostTypeHandlingUnitId) = 0
    End Sub
#End Region

#Region " RecordExists "
    ''' <summary>Indicates if the record to which the filterArgs refer to, exists.</summary>
    ''' <param name="filterArgs">Attributes to use when checking for the record.</param>
    ''' <returns>True - record exists.</returns>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as not existing. Any other value is converted with CInt, so a non-numeric
    ''' value throws. After clearing, the key is set with the = operator and the FilterArguments
    ''' overload does the lookup.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments 'Opens filter args
        With filterArgs
            .ClearFilterParameters() 'resets filter arguments so ensure operator is correct.
            .Id("=") = CInt(value)
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region " InitDataRow "

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a fresh row from a table built the same way as this one.
        ' The base uses that row as the template for initialising the caller's row over the
        ' FieldNames columns.
        Dim tempObject As New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
        MyBase.InitDataRow(dataRow, tempObject.mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "

    ''' <summary>
    '''     Returns the Id of the Record based on either Combo Code or the Database Description
    ''' </summary>
    ''' <param name="value">ComboCode or Db Description</param>
    ''' <returns>ID</returns>
    ''' <remarks>If value not found then will return -1</remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup with Integer as the id type. The documented result
        ' when nothing matches is -1.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " GetFieldNames "

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "
    ''' <summary>This method is used to populate the objects record data from the database, based on the value of 
    ''' the key field record id.</summary>
    ''' <param name="value">Value - primary key value.</param>
    ''' <returns>MethodResult</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt also turns Nothing into 0, so both 0 and Nothing get an error result without any
        ' query being run.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error, _
               "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The filter is cleared and then given the primary key with =, so
            ' OpenRecordByFilterArguments looks up a single id.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

#End Region

#Region " OpenRecordByFilterArguments "

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " SaveRecord "
    ''' <summary>Save the current record to the database. Values for unique fields must be different (if required)
    ''' from those expected in the database. This means that the AddNew and Clone methods cannot be used once the
    ''' record data has been setup, as the record state is changed to be an existing record.</summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>This method brings validation, error, concurrency and transaction logic and code together. The 
    ''' method invokes: 
    ''' <para>ValidateRecord - for validation error checking.</para>
    ''' <para>HasChanges - for detecting changes and required for concurrency checking</para>
    ''' <para>CreateInsertDbCommand and CreateUpdateDbCommand - if HasChanges</para>
    ''' </remarks>
    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Full save path. Win and web clients pass the object to the provider. Other clients validate,
    ''' check concurrency, run an INSERT or UPDATE, copy back the key and timestamp, audit the
    ''' change and optionally broadcast it.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim retResult As IMethodResult = New Torvovia.Core.MethodResult
        Dim SaveType As IObjectEvents.zalbeRexAction
        ' The action is fixed before anything runs. Audit and broadcast therefore report Inserted
        ' for a record that started new, even though mbIsNew is cleared at the end.
        If mbIsNew Then
            SaveType = IObjectEvents.zalbeRexAction.Inserted
        Else
            SaveType = IObjectEvents.zalbeRexAction.Updated
        End If

#If (Not SQLAZURE) Then
        ' Unless built with SQLAZURE, win and web clients never reach the SQL below. The provider
        ' writes its error text into the result's ErrorMessage, and events are broadcast only when
        ' the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                'Clients use the mdi server
                Dim methodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(SaveType, ID)
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select
#End If

        ' Cleared on each direct save and set again only when the command affects no rows.
        ReOpenRequired = False

        'The ValidateRecord function gathers validation errors.
        'The record is then validated using the database, which performs the concurrency check.
        'If any errors found they are all returned, using a 'MethodResult' type object.
        'HasChanges determines if a database update is required at all.
        'Once validated the database is bought up to date using a command object to which parameters are added.
        'The insert logic retrieves the new primary key using the SCOPE_IDENTITY()
        'function and then populates the dataRows primary key with the new value.
        'NOTE: 1) SCOPE_IDENTITY exists in SQL 2008.
        '      2) The variable ReturnId must exist in the Stored proc or ExecSql sections that are called upon.
        'Once the command has been processed, the primary key is copied into the OldId. The record is checked
        'for concurrency errors using a Byte array property named 'ConcurTimeStamp'.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Field validation and the database timestamp check add to the same list, so the caller
        ' receives every problem at once. Any entry stops the save before a command is built.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New Torvovia.Core.MethodResult(errors)

        ' When nothing has changed, no command runs and OK is returned. The timestamp is not
        ' refreshed in that case.
        If Not HasChanges Then
            'No database updating required, so return a result of OK.
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try

            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the WHERE on id and ConcurTimeStamp found no match, because
            ' the row was saved or removed elsewhere since it was loaded. ReOpenRequired tells the
            ' caller to reload before retrying.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' For inserts, the key comes from the ReturnId output parameter, which the insert
                ' SQL fills from SCOPE_IDENTITY(). For example, a row given identity 42 gets ID 42
                ' here.
                mDataRow(FieldNames.SundryCostTypeHandlingUnitId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If

            'Get concurrency check time stamp 
            If "ConcurTimeStamp".Length > 0 Then
                ' Both the insert and update SQL select the row's current ConcurTimeStamp into the
                ' output parameter. The object therefore holds the value its next update must
                ' match.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(SaveType)
            ' AcceptChanges marks the row's current values as its original ones. It runs only
            ' after the audit call and before listeners are notified.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(SaveType, ID)

            ' OldId changes only after success, so a failed save leaves the next attempt aimed at
            ' the previously loaded id. For a new record, OldId moves from 0 to the identity
            ' value.
            OldId = ID
            mbIsNew = False
            retResult.Result = IMethodResult.MethodResultStatus.OK

        Catch ex As Exception
            ' Any exception, including SQL errors, is returned as a failed result that wraps the
            ' exception instead of being thrown.
            retResult = New Torvovia.Core.MethodResult("Error Saving Sundry Cost Type Handling Unit", ex)
        End Try

        Return retResult

    End Function

#End Region

#Region " Save Checked List Data "

    ''' <summary>
    ''' Syncs the handling units linked to one sundry cost type, parentId, with a checked list. Each
    ''' checked id gets a link if it is missing, and each unchecked id loses its link if present.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                    ByVal checkedValues As Object(),
                                                    ByVal unCheckedValues As Object(),
                                                    ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                Dim methodResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult

            Case Else

                ' parentId and each list value are converted to Integer implicitly. Example:
                ' parentId 5, checked {2, 3}, unchecked {4}. Links (5,2) and (5,3) are inserted if
                ' absent, and (5,4) is deleted if present.
                Dim parentIdValue As Integer = parentId
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        .SundryCostTypeId("=") = parentIdValue
                        .HandlingUnitId("=") = value
                        ' Me is reused for each insert: AddNew discards the current row, so the
                        ' object ends up holding the last inserted link. Saves run without
                        ' broadcasting, and the first failure returns at once, leaving earlier
                        ' inserts in place.
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.SundryCostTypeId = parentIdValue
                            Me.HandlingUnitId = value
                            Dim methodResult As IMethodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return methodResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .SundryCostTypeId("=") = parentIdValue
                        .HandlingUnitId("=") = value
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object before the delete and is not
                            ' reset in this method. The delete runs without broadcasting, and a
                            ' failure returns at once.
                            EnforceDelete = True
                            Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return methodResult
                            End If
                        End If
                    Next
                End With
                ' Returns OK only when every insert and delete succeeded. Empty checked and
                ' unchecked arrays also give OK without touching the database.
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select

    End Function

#End Region

#Region " HasChanges "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "SaveRecordDbCommandCreate"

    ''' <summary>
    ''' Picks the statement from mbIsNew, then adds the value and output parameters. bIsInsert only
    ''' decides how the ConcurTimeStamp parameter is set up.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", " & FieldNames.HandlingUnitId)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.SundryCostTypeId)
        sb.Append(", @" & FieldNames.HandlingUnitId)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " & "@ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SundryCostTypeHandlingUnitId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet)
        sb.Append(" WHERE " & FieldNames.SundryCostTypeHandlingUnitId & " = @WhereId AND " & "ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the fresh timestamp of the row by id. @ReturnId is simply the updated id.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SundryCostTypeHandlingUnitId & "=@WhereId")
        Dim cmdUpdate As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(cmdUpdate, "WhereId", System.Data.DbType.Int32, OldId)
        Return cmdUpdate
    End Function

    ''' <summary>
    ''' Adds the column values by name. These names must match the @ placeholders in the insert SQL
    ''' and in the SET text used by updates.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.HandlingUnitId, System.Data.DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        'ConcurTimeStamp - Each time that the record is saved, a new ConcurTimeStamp is created. 
        'This code will only work if 'SET NOCOUNT OFF' is used in Stored procs and the ExecSql section.
        'number of records affected get returned in a scalar output. When saving do we specifically ignore the value
        'and instead check the timestamp. If different then throw a concurrency error or if 0 rows affected either way
        'throw a concur error. 
        Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter is output only. For an update it
        ' carries the loaded value into the WHERE and brings the new value back.
        If bIsInsert Then
            concurTimeStampParam.Direction = System.Data.ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = System.Data.ParameterDirection.InputOutput
            concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' Receives the key from the trailing SELECT of either statement.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

#End Region

#Region "ValidateRecord"

    ''' <summary>
    ''' Checks only that both ids were chosen: 0 and the new-row default -1 both count as missing. A
    ''' new row with neither set returns two errors, one per field, keyed by column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        If SundryCostTypeId = 0 OrElse SundryCostTypeId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Sundry Cost Type must be specified."))
        End If
        If HandlingUnitId = 0 OrElse HandlingUnitId = -1 Then
            errors.Add(New ValidateRecordResult(FieldNames.HandlingUnitId, "Handling Unit must be specified."))
        End If

        Return errors
    End Function

#End Region

#Region "ValidateRecordUsingDatabase"

    ''' <summary>
    ''' Turns a stale timestamp into a validation error keyed on ConcurTimeStamp, so SaveRecord
    ''' reports it together with the other validation errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent "

    ''' <summary>Checks that the record exists and the timestamp of the database record matches the current objects oldDataRow. 
    ''' This value reflects when the record was 'loaded' by a user. If different then there has been some other changes
    ''' performed to the record and this action overwrites those changes.</summary>
    ''' <returns>True - Record has not been modified by another user since it was loaded by this instance.
    ''' False - Record will need to be re-loaded unless the current action is to delete the record.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters() 'resets filter arguments so ensure operator is correct.
            ' Looks up the row by OldId, the id as loaded, together with the timestamp held now.
            ' The base decides from that lookup whether the record is still current.
            .Id("=") = CInt(OldId)
            .[ConcurTimeStamp]("=") = ConcurTimeStamp
            Return MyBase.IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region " DeleteRecord "

#Region "DeleteRecord"
    ''' <summary>
    ''' Equals also compares the type, so this guard catches a boxed Integer zero. Win and web
    ''' clients then delegate the delete to the provider, passing the current EnforceDelete flag.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Error, _
               "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.SundryCostTypeHandlingUnitId & " has not been specified.")

#If (Not SQLAZURE) Then
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient

                Dim methodResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select
#End If
        Try
            Dim result As IMethodResult = OpenRecord(value)
            'If soft deleted and a soft delete is to be performed then exit. (Nothing to do).
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
            ' DeleteRecordOK is called with True, so only errors, not warnings, stop the delete at
            ' this stage.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            'Delete all the children of this object.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The base builds the delete command from a filter on the id alone, and the
                ' command is disposed after it runs. The affected row count is not examined.
                Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                End Using
            End With

            ' State change, audit and broadcast happen only after a delete command that did not
            ' throw.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' SQL Server error 547, a constraint conflict, is reported with the foreign-key
            ' message the core builds. Any other exception becomes a generic failure result
            ' carrying its message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New Torvovia.Core.MethodResult("Error Deleting 'Sundry Cost Type Handling Unit' Record: " & ex.Message, ex)
            End If
        End Try
    End Function
#End Region

#Region "DeleteRecordOK"

    ''' <summary>
    ''' Win and web clients ask the provider, which fills the error and warning text. Otherwise no
    ''' rules are checked here. An error message already on the result returns status Error, a
    ''' warning blocks only when ignoreWarnings is False, and the outcome is otherwise OK.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Error)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                'Client processing is not required as validation if performed at the appServer level
                'and Db does not allow record to be set as deleted if the delete is not allowed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result

            Case Else

                Dim pName As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(result.WarningMessage) > 0 Then Return result
                result.Result = IMethodResult.MethodResultStatus.OK
                Return result
        End Select

    End Function
#End Region

#Region "DeleteRecordsByIds"

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Builds a helper object on the same system arguments, without the current transaction,
        ' and lets the base delete each id through it.
        Dim obj As New SundryCostTypeHandlingUnit(mSysArgs)
        Return DeleteRecordsByIds(obj, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " DeleteAllRecords "

    ''' <summary>Delete all records regardless of DeletedDate etc.</summary>
    ''' <returns>MethodResult</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Passes a filter with no conditions set here. Events are not broadcast and warnings are
        ' not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " Delete Children "

    ''' <summary>
    ''' This entity owns no child records, so the method always reports OK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Sundry Cost Type Handling Unit", ex)
        End Try
    End Function

#End Region

#End Region

#Region " Delete "

#Region " Delete support Functions "

    ''' <summary>
    ''' With EnforceDelete set, the filter is cleared before use. Otherwise it keeps what its
    ''' constructor set up through AddDefaultDeletedDateParameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region "Delete by Referential Integrity Field Name(s)"

#Region "Delete by SundryCostTypeId"
    ''' <summary>
    ''' Removes the links for one sundry cost type. The filter starts from GetDeleteFilterArguments,
    ''' so EnforceDelete decides whether the constructor's default parameter is cleared first.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .[SundryCostTypeId]("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
#End Region

#Region "Delete by HandlingUnitId"
    ''' <summary>
    ''' Removes the links for one handling unit. It uses the same EnforceDelete-dependent starting
    ''' filter as the sundry cost type variant.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .[HandlingUnitId]("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
#End Region

#End Region

#End Region

#Region " Re-Activate Record "

    ''' <summary>
    ''' Loads the record into a separate instance, so this object's own row and flags are left
    ''' untouched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If _
            FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim o As New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = o.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Keeps the old deletion time minus one minute for the child step. For example, a record
        ' deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
        o.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Clearing DeletedDate also clears RecordIsDeleted through the property setter. The save
        ' runs the normal path, so a stale timestamp or validation error aborts with
        ' InvalidOperationException.
        result = o.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child tables, so there is nothing to re-activate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region "SundryCostTypeHandlingUnits"

    ''' <summary>
    ''' Returns the links as objects, using the filter that a new FilterArguments starts with.
    ''' </summary>
    Public Function SundryCostTypeHandlingUnits() As System.Linq.IQueryable(Of SundryCostTypeHandlingUnit)
        Return SundryCostTypeHandlingUnits(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the OpenRecordSelect query with the given filters; whereSQL is passed empty. Each
    ''' returned row is opened into its own object on the same arguments and transaction. The list
    ''' is materialised before AsQueryable, so further queries run in memory.
    ''' </summary>
    Private Function SundryCostTypeHandlingUnits(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of SundryCostTypeHandlingUnit)
        Dim returnArray As New System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim dt As DataTable
        Dim o As SundryCostTypeHandlingUnit

        Dim selectSQL As String = FieldNames.OpenRecordSelect
        Dim whereSQL As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            o = New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            returnArray.Add(o)
        Next

        Return returnArray.ToArray.AsQueryable

    End Function

    Public Overloads Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overloads Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Win and web clients get the table from the provider. Other clients build the SQL below.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient _
            OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        Dim selectSQL, orderBySQL, whereSQLStatic, whereSQL As String
        ' Only an empty OptionalStringArgument is supported. Any other value throws
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                whereSQLStatic = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is generated from the filter parameters, and CreateCommand combines it
        ' with the base SQL and the ORDER BY.
        whereSQL = CreateWhereFromArrayList(filterArgs)

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, whereSQLStatic)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim selectSQL, whereSQL, orderBySQL, whereSQLStatic As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                whereSQLStatic = ""
                orderBySQL = ""
                ' The LEFT OUTER JOIN keeps a link even when its cost type row is missing, with a
                ' null description. Rows come back as ID plus the cost type description, sorted by
                ' that description.
                selectSQL = "SELECT  [dbo].[SundryCostTypeHandlingUnit].SundryCostTypeHandlingUnitId As [ID], [dbo].[SundryCostType].SundryCostTypeDescription AS [Sundry Cost Type] " & _
                                "FROM [dbo].[SundryCostTypeHandlingUnit] " & _
                                    " LEFT OUTER JOIN [dbo].[SundryCostType] ON [dbo].[SundryCostTypeHandlingUnit].SundryCostTypeId = [dbo].[SundryCostType].SundryCostTypeId"
                orderBySQL = " ORDER BY dbo.SundryCostType.SundryCostTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = CreateWhereFromArrayList(filterArgs)

        'Now fetch the data table.
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, whereSQLStatic)
    End Function

    ''' <summary>
    ''' Starts from an empty column list and lets GetMappedFieldNames supply the columns. It then
    ''' asks the base whether row is unique within datTable on those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueColumns As String() = New String() {}
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. INNER JOINs leave out links whose
    ''' cost type or handling unit row is missing, and columns come back under display captions such
    ''' as [Sundry Cost Type] and [Handling Unit].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        'A selectStatic SQL can be set up here. The SELECT joins, groupings etc must be applied in this step.
        'Likewise a where sql and order by static SQL to permit this logic also.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSQL, whereSQL, whereSQLStatic As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT [dbo].[SundryCostTypeHandlingUnit].SundryCostTypeHandlingUnitId AS [ID], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[SundryCostTypeHandlingUnit].DeletedDate AS [Deleted Date], [dbo].[SundryCostTypeHandlingUnit].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SundryCostTypeHandlingUnit]  INNER JOIN dbo.SundryCostType ON [dbo].[SundryCostTypeHandlingUnit].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.HandlingUnit ON [dbo].[SundryCostTypeHandlingUnit].[HandlingUnitId] = dbo.HandlingUnit.[HandlingUnitId]"
                whereSQLStatic = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, whereSQLStatic)
    End Function

#End Region

#Region " FetchDataSet "

    ''' <summary>
    ''' Non-client callers have no named datasets here: every fetchName throws
    ''' NotImplementedException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' No generic operation is implemented locally. Only win and web clients reach the provider;
    ''' others get False and an error text naming the method and type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Dataset variant of the same pattern: the provider handles win and web clients, and other
    ''' callers get False with an explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region "List as Objects and List with Properties"

#Region "ListAsSundryCostTypeHandlingUnits"

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so this list adds no filter parameters of
    ''' its own, unlike SundryCostTypeHandlingUnits().
    ''' </summary>
    Public Function ListAsSundryCostTypeHandlingUnits() As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Return ListAsSundryCostTypeHandlingUnits(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loop as SundryCostTypeHandlingUnits, but it returns the List itself
    ''' instead of a queryable.
    ''' </summary>
    Private Function ListAsSundryCostTypeHandlingUnits(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim returnArray As New System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim dt As DataTable
        Dim o As SundryCostTypeHandlingUnit

        Dim selectSQL As String = FieldNames.OpenRecordSelect
        Dim whereSQL As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            o = New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            returnArray.Add(o)
        Next

        Return returnArray

    End Function
#End Region

#Region " List of Objects with specific properties filled"

    ''' <summary>
    ''' The base FetchListWithProperties supplies the table, restricted to propertyList. Each row is
    ''' opened into its own object on this object's arguments and transaction.
    ''' </summary>
    Public Function ListAsSundryCostTypeHandlingUnitsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim returnList As New System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim dt As DataTable

        dt = FetchListWithProperties(filterArgs, propertyList)

        For Each dr As DataRow In dt.Rows
            Dim detailObject As New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
            detailObject.OpenRecordByDataRow(dr)
            returnList.Add(detailObject)
        Next

        Return returnList

    End Function

#End Region

#End Region

#Region " Open and Fetch Commands "

#Region "Get SundryCostTypeHandlingUnits by key field's index"

#Region "Get SundryCostTypeHandlingUnits by SundryCostTypeId index"
    ''' <summary>
    ''' Returns links for one cost type whose DeletedDate is on or after deletedDate. This is the
    ''' pattern repeated by the list, table, combo and count variants below.
    ''' </summary>
    Public Function SundryCostTypeHandlingUnitsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[SundryCostTypeId]("=") = value
            Return SundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function
#End Region

#Region " List As DataTable By SundryCostTypeId "

    ''' <summary>
    ''' Same cost type and DeletedDate filters, returned as a DataTable through ListAsDataTable, so
    ''' win and web clients still go through the provider.
    ''' </summary>
    Public Function ListAsDataTableBySundryCostTypeId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[SundryCostTypeId]("=") = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

#End Region

#Region " List As Objects By SundryCostTypeId "

    ''' <summary>
    ''' Same cost type and DeletedDate filters, returned as a List of opened objects.
    ''' </summary>
    Public Function ListAsSundryCostTypeHandlingUnitsBySundryCostTypeId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[SundryCostTypeId]("=") = value
            Return ListAsSundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function

#End Region

#Region " FetchListForComboControlBy SundryCostTypeId "

    ''' <summary>
    ''' Same cost type and DeletedDate filters, fed into the combo query that joins the cost type
    ''' description.
    ''' </summary>
    Public Function FetchListForComboControlBySundryCostTypeId( _
                                    ByVal value As Integer, _
                                    ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[SundryCostTypeId]("=") = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region

#Region "Get SundryCostTypeHandlingUnits by HandlingUnitId index"
    ''' <summary>
    ''' Handling-unit counterpart of the cost type lookup: links for one handling unit whose
    ''' DeletedDate is on or after deletedDate.
    ''' </summary>
    Public Function SundryCostTypeHandlingUnitsByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[HandlingUnitId]("=") = value
            Return SundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function
#End Region

#Region " List As DataTable By HandlingUnitId "

    ''' <summary>
    ''' Handling unit and DeletedDate filters, returned as a DataTable.
    ''' </summary>
    Public Function ListAsDataTableByHandlingUnitId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[HandlingUnitId]("=") = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

#End Region

#Region " List As Objects By HandlingUnitId "

    ''' <summary>
    ''' Handling unit and DeletedDate filters, returned as a List of opened objects.
    ''' </summary>
    Public Function ListAsSundryCostTypeHandlingUnitsByHandlingUnitId( _
        ByVal value As Integer, _
        ByVal deletedDate As Date) As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[HandlingUnitId]("=") = value
            Return ListAsSundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function

#End Region

#Region " FetchListForComboControlBy HandlingUnitId "

    ''' <summary>
    ''' Handling unit and DeletedDate filters, fed into the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByHandlingUnitId( _
                                    ByVal value As Integer, _
                                    ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[HandlingUnitId]("=") = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region

#End Region

#Region "Get SundryCostTypeHandlingUnits by DeletedDate index"
    ''' <summary>
    ''' Filters on DeletedDate alone, with &gt;= value, and returns the matching links as a
    ''' queryable.
    ''' </summary>
    Public Function SundryCostTypeHandlingUnitsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = value
            Return SundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function
#End Region

#Region " List As DataTable By DeletedDate "

    ''' <summary>
    ''' DeletedDate-only filter, returned as a DataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate( _
        ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

#End Region

#Region " List As Objects By DeletedDate "

    ''' <summary>
    ''' DeletedDate-only filter, returned as a List of opened objects.
    ''' </summary>
    Public Function ListAsSundryCostTypeHandlingUnitsByDeletedDate( _
        ByVal value As Date) As System.Collections.Generic.List(Of SundryCostTypeHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = value
            Return ListAsSundryCostTypeHandlingUnits(filterArgs)
        End With
    End Function

#End Region

#Region " FetchListForComboControlBy DeletedDate "

    ''' <summary>
    ''' DeletedDate-only filter, fed into the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate( _
                                    ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

#End Region

#End Region

#Region " RecordCount... commands "

    ''' <summary>
    ''' Counts rows through the base RecordCount instead of loading them, using the same cost type
    ''' and DeletedDate filters as the lookups above.
    ''' </summary>
    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[SundryCostTypeId]("=") = value
            Return RecordCount(filterArgs)
        End With
    End Function


    ''' <summary>
    ''' Count of links for one handling unit whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = deletedDate
            .[HandlingUnitId]("=") = value
            Return RecordCount(filterArgs)
        End With
    End Function


    ''' <summary>
    ''' Count of links whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .[DeletedDate](">=") = value
            Return RecordCount(filterArgs)
        End With
    End Function


#End Region

#Region " Table Column FieldNames "

    ''' <summary>
    ''' Keeps the column names in one place; Id and SundryCostTypeHandlingUnitId name the same
    ''' column. ToArray lists the columns in the order mDataTableInit creates them, which
    ''' InitDataRow and GetFieldNames use as the full column set.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SundryCostTypeHandlingUnitId"
        Public Const SundryCostTypeHandlingUnitId As String = "SundryCostTypeHandlingUnitId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Full-row select used by the object list methods and GetOpenRecordSelect. It returns the
        ''' same six columns as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SundryCostTypeHandlingUnitId, SundryCostTypeId, HandlingUnitId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SundryCostTypeHandlingUnit]"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.SundryCostTypeHandlingUnitId, FieldNames.SundryCostTypeId, HandlingUnitId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region " Table Column FilterArguments "

    ''' <summary>
    ''' Typed filter builder. Each property sets or reads a filter on one column, with the
    ''' comparison operator passed as the optional index argument, for example Id("=") = 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " FilterArguments "

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads return 0 when no filter is set on the column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeHandlingUnitId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeHandlingUnitId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shadows a member of the same name in the base filter class. It uses DISPLAY_FIELDNAME,
        ''' which is the SundryCostTypeId column.
        ''' </summary>
        Public Shadows Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads back as Nothing, which for a Date is Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate to the range fromDate to toDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent uses to match the stored row by its timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every instance calls AddDefaultDeletedDateParameter for the DeletedDate column before
        ''' any caller adds filters.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#End Region

    End Class

#End Region

#Region " OpenRecordByDataRow and Record Data property "

    ''' <summary>
    ''' Gives the base the same full-row select that the object list methods use.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>Sets the object (and the datarow) to be the passed record data</summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary through the core conversion helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Builds a row if none exists, then copies the values in and derives state: OldId
            ' becomes the loaded id, a key of 0 marks the record new, and a DeletedDate other than
            ' the empty constant marks it deleted. Example: key 15 with an empty DeletedDate gives
            ' OldId 15, not new, not deleted.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.SundryCostTypeHandlingUnitId)) = 0
            RecordIsDeleted = Not (DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "mDataTableInit"

    ''' <summary>
    ''' Defines the in-memory schema, and the defaults matter. A key of 0 marks a new record. The
    ''' value -1 on both ids is the unset value that ValidateRecord rejects and the related-object
    ''' properties treat as blank. DeletedDate defaults to the empty constant.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn
            'MUST set type and default value for columns with 'not nulls' else will result in NOT NULL error when updating with dbcommands 
            col = New DataColumn(FieldNames.SundryCostTypeHandlingUnitId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.HandlingUnitId, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default: AddNew stamps this column, and the CreatedDateTime property maps DBNull
            ' to Date.MinValue.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            ' Byte array column with a Nothing default. The ConcurTimeStamp property reports
            ' DBNull as Nothing until a save fills it.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

End Class
