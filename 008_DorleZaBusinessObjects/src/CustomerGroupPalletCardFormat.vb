Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Torvovia.Interfaces.Constants

''' <summary>
''' Business object for one CustomerGroupPalletCardFormat row, held in mDataRow. WinForm and WebForm
''' clients hand saves, deletes, lists and fetches to mSysArgs.DalvaVanProvider. Every other client
''' type runs the SQL itself through mDb, inside mDbTransaction when one is supplied.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class CustomerGroupPalletCardFormat
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Used as the CustomerGroupId column name in the data row, the INSERT column list, the filter
    ''' arguments and FieldNames.CustomerGroupId. Changing it renames that column everywhere at
    ''' once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomerGroupId"
    'Do not use MethodBase.GetCurrentMethod().DeclaringType.Name - Compiler dependent
    Public Const ClassNameToText As String = "Customer Group Pallet Card Format"
    ''' <summary>
    ''' FilterArguments keys every filter by this bracketed name as well as by column, so it must
    ''' match the table named in the SQL strings below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerGroupPalletCardFormat]"

    ''' <summary>
    ''' The three related objects are built on first use and then reused. Each getter reopens its
    ''' object only when the stored foreign key no longer matches that object's ID.
    ''' </summary>
    Private _customerGroup As CustomerGroup = Nothing
    Private _palletCardFormat As PalletCardFormat = Nothing
    Private _palletCardType As PalletCardType = Nothing
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the "ConcurTimeStamp" field by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerGroupId"

    ''' <summary>
    ''' The INNER JOIN drops any row whose PalletCardFormatId has no matching PalletCardFormat. The
    ''' WHERE text built from the filter arguments is added after this FROM clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerGroupPalletCardFormat.CustomerGroupId, " &
                                              "CustomerGroupPalletCardFormat.CustomerGroupPalletCardFormatId, " &
                                              "CustomerGroupPalletCardFormat.PalletCardTypeId, " &
                                              "CustomerGroupPalletCardFormat.PalletCardFormatId, " &
                                              "PalletCardFormat.PalletCardFormatCode, " &
                                              "CustomerGroupPalletCardFormat.QuantityToPrint " &
                                              "FROM [dbo].[CustomerGroupPalletCardFormat] " &
                                              "INNER JOIN PalletCardFormat ON PalletCardFormat.PalletCardFormatId = CustomerGroupPalletCardFormat.PalletCardFormatId"

    'See code generator for comments regarding unique objects.
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        'see code generator for comments regarding unique objects
        Return New CustomerGroupPalletCardFormat.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name. "ID" maps to the primary key
    ''' column. Any name not listed here throws NotSupportedException, so a new filterable property
    ''' needs its own Case.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return CustomerGroupPalletCardFormat.FieldNames.CustomerGroupPalletCardFormatId
            Case CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME
                Return CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME
            Case CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId
                Return CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId
            Case CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId
                Return CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId
            Case CustomerGroupPalletCardFormat.FieldNames.DeletedDate
                Return CustomerGroupPalletCardFormat.FieldNames.DeletedDate
            Case CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint
                Return CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint
            Case CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime
                Return CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime
            Case CustomerGroupPalletCardFormat.FieldNames.ConcurTimeStamp
                Return CustomerGroupPalletCardFormat.FieldNames.ConcurTimeStamp
        End Select
        ' Reached only when no Case matched. All supported names return above.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    '     /// <summary>
    '     ///  Return the object description. Which must be a unique name
    '     /// </summary>
    '     /// <returns></returns>
    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, which is only the customer group id as text, for example
        ' "42".
        Return UniqueDescription
    End Function

    '     /// <summary>
    '     /// Return a concatinated string of descriptive fields for this object
    '     /// </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' sb is always empty at the length test below, so no separator is written. The result
            ' is just CustomerGroupId, for example 42 gives "42".
            Dim sb As Text.StringBuilder = New Text.StringBuilder()
            ' Code to concatenate the unique description fields
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(CustomerGroupId.ToString())
            Return sb.ToString
        End Get
    End Property

    '     /// <summary>
    '     /// Name of method/property that best uniquely identifies and 
    '     /// supports a FETCH for the class.
    '     /// Often a description property
    '     /// </summary>
    '     /// <value></value>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '     /// <summary>
    '     /// Return the name of the primary key field
    '     /// </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Must match FieldNames.CustomerGroupPalletCardFormatId and the column created in
            ' mDataTableInit.
            Return "CustomerGroupPalletCardFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' Same column as PrimaryKeyFieldName, so bound lists carry the row id as their value.
            Return "CustomerGroupPalletCardFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '     /// <summary>
    '     /// Return the name of the TableName
    '     /// </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get

    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    #Region "Properties"
    '     /// <summary>
    '     /// The ID
    '     /// </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0. OpenRecord and DeleteRecord treat 0 as "not specified", and
            ' RecordData uses it to mark a record as new.
            If IsDBNull(mDataRow("CustomerGroupPalletCardFormatId")) Then
                Return 0
            Else
                Return mDataRow("CustomerGroupPalletCardFormatId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter reports 0 for either.
            If IsNothing(Value) OrElse IsDBNull(Value) Then
                mDataRow("CustomerGroupPalletCardFormatId") = System.DBNull.Value
            Else
                mDataRow("CustomerGroupPalletCardFormatId") = Value
            End If
        End Set
    End Property

    '     /// <summary>
    '     /// The CustomerGroupId
    '     /// </summary>
    <System.ComponentModel.DisplayName("Customer Group"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "CustomerGroupId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer Group is required"), System.ComponentModel.DataAnnotations.UIHint("DDLCustomerGroups"), Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property CustomerGroupId() As Integer
        Get
            ' No DBNull check is made here. The column default set in mDataTableInit is -1, which
            ' the CustomerGroup getter treats as "no group chosen".
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    '     /// <summary>
    '     /// A reference to the CustomerGroup
    '     /// </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            ' The first access creates a blank CustomerGroup that shares this object's mSysArgs
            ' and mDbTransaction.
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If

            ' Now open the foreign key record if required.
            With _customerGroup
                ' Reopens only when the ids differ. A stored -1 gives a blank new record instead
                ' of a database read.
                If CInt(.ID) <> CustomerGroupId Then
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(CustomerGroupId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access starts
                            ' again from a fresh object rather than a half-opened one.
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

    '     /// <summary>
    '     /// The PalletCardFormatId
    '     /// </summary>
    <System.ComponentModel.DisplayName("Pallet Card Format"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "PalletCardFormatId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet Card Format is required"), System.ComponentModel.DataAnnotations.UIHint("DDLPalletCardFormats"), Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PalletCardFormatId() As Integer
        Get
            ' No DBNull check is made here. The column default is -1, which the PalletCardFormat
            ' getter treats as "not chosen".
            Return mDataRow("PalletCardFormatId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletCardFormatId") = Value
        End Set
    End Property
    '     /// <summary>
    '     /// A reference to the PalletCardFormat
    '     /// </summary>
    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            ' Same pattern as CustomerGroup: built on first use, reopened only when
            ' PalletCardFormatId changes, and -1 gives a blank record.
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If

            ' Now open the foreign key record if required.
            With _palletCardFormat
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(PalletCardFormatId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Cleared before the throw so that a failed open is not cached.
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardFormat
        End Get
    End Property

    '     /// <summary>
    '     /// The PalletCardTypeId
    '     /// </summary>
    <System.ComponentModel.DisplayName("Pallet Card Type"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "PalletCardTypeId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet Card Type is required"), System.ComponentModel.DataAnnotations.UIHint("DDLPalletCardTypes"), Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PalletCardTypeId() As Integer
        Get
            ' No DBNull check is made here. The column default is -1, which the PalletCardType
            ' getter treats as "not chosen".
            Return mDataRow("PalletCardTypeId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletCardTypeId") = Value
        End Set
    End Property
    '     /// <summary>
    '     /// A reference to the PalletCardType
    '     /// </summary>
    Public ReadOnly Property PalletCardType() As PalletCardType
        Get
            ' Same pattern as CustomerGroup: built on first use, reopened only when
            ' PalletCardTypeId changes, and -1 gives a blank record.
            If _palletCardType Is Nothing Then
                _palletCardType = New PalletCardType(mSysArgs, mDbTransaction)
                _palletCardType.AddNew()
            End If

            ' Now open the foreign key record if required.
            With _palletCardType
                If CInt(.ID) <> PalletCardTypeId Then
                    If PalletCardTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(PalletCardTypeId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Cleared before the throw so that a failed open is not cached.
                            _palletCardType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardType
        End Get
    End Property

    '     /// <summary>
    '     /// The Deleted Date
    '     /// </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "DeletedDate"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' No DBNull check is made here. AddNew and the column default both start the value at
            ' EmptyDateValue.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the default of an unset Date, is stored as EmptyDateValue. Both
            ' values therefore mean "not deleted".
            If Value = Date.MinValue Then
                Value = EmptyDateValue
            End If
            ' RecordIsDeleted is derived here, so it stays in step with every write to
            ' DeletedDate.
            RecordIsDeleted = Value <> EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    '     /// <summary>
    '     /// The QuantityToPrint
    '     /// </summary>
    <System.ComponentModel.DisplayName("Quantity To Print"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "QuantityToPrint"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity To Print is required")>
    Public Property QuantityToPrint() As Integer
        Get
            Return mDataRow("QuantityToPrint")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("QuantityToPrint") = Value
        End Set
    End Property

    '     /// <summary>
    '     /// The CreatedDateTime
    '     /// </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "CreatedDateTime"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull reads as DateTime.MinValue. The value is set locally by AddNew, and the
            ' property is read-only.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return System.DateTime.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    '     /// <summary>
    '     /// The Concur TimeStamp
    '     /// </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), Torvovia.Interfaces.RadPropertyKey("[dbo].[CustomerGroupPalletCardFormat]", "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. A record has no timestamp until the first save reads one
            ' back.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    #End Region

    #Region "AddNew"
    '     /// <summary>
    '     /// Creates a new record in the database
    '     /// </summary>
    '     /// <remarks></remarks>
    Public Overrides Sub AddNew()
        ' OldId 0 means no database row yet. CreateUpdateDbCommand uses OldId as @WhereId.
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        ' A fresh row takes the column defaults from mDataTableInit: id 0, foreign keys -1 and
        ' QuantityToPrint 0. The two lines below then overwrite CreatedDateTime and DeletedDate.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub
    #End Region

    #Region "Clone"
    Public Overrides Sub Clone()
        ' Field values are kept while the id is zeroed and mbIsNew is set, so the next save
        ' inserts a copy. The insert then reads back a new id and timestamp.
        mbIsNew = True
        OldId = 0

        ' Set any fields that need to be reset when cloning here.
        mDataRow("CustomerGroupPalletCardFormatId") = 0
    End Sub
    #End Region

    #Region "RecordExists([filterargs],[value])"
    '     /// <summary>
    '     /// Test if a record exists in the database
    '     /// </summary>
    '     /// <param name="filterArgs">FilterArguments object specifying search criteria to use</param>
    '     /// <returns>Boolean ( True or False)</returns>
    '     /// <remarks>
    '     ///                     </remarks>
    '     /// <exception cref="SystemException">This exception is thrown if RecordExists() not overridden to handle optionalSringArgument</exception>
    '     /// 
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' The filter arguments are passed through unchanged, including any default DeletedDate
        ' parameter they still carry.
        Return MyBase.RecordExists(filterArgs)
    End Function

    '     /// <summary>
    '     /// Test if a record exists in the database
    '     /// </summary>
    '     /// <param name="value"></param>
    '     /// <returns>Boolean ( True or False)</returns>
    '     /// <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query.
        If IsDBNull(value) Then
            RecordExists = False
        Else
            Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments

            With filterArgs
                ' Clearing drops the default DeletedDate parameter added by FilterArguments.New,
                ' so a soft-deleted row is still found by id.
                .ClearFilterParameters()
                .Id = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    #End Region

    #Region "InitDataRow(ByRef dataRow)"
    '     /// <summary>
    '     /// Initialize the supplied datarow 
    '     /// according to the table schema.
    '     /// </summary>
    '     /// <param name="dataRow"></param>
    '     /// <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A new instance is created on every call, only to get an empty row with this table's
        ' columns and defaults as the source.
        Dim sourceRow As System.Data.DataRow
        sourceRow = New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, sourceRow, FieldNames.ToArray)
    End Sub
    #End Region

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt of Nothing is 0 in Visual Basic, so Nothing also returns NoAction. A value that
        ' cannot convert to Integer throws here.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoAction, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            ' Cleared so the default DeletedDate parameter does not stop a soft-deleted record
            ' from opening by id.
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    #Region "SaveRecord()"
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' broadCastEvents controls only whether Broadcast runs after a successful save. The Insert or
    ''' Update action is chosen from mbIsNew before anything changes it.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
        Dim soft As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            soft = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            soft = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        ' WinForm and WebForm clients hand the save to the data provider and broadcast only on
        ' success. All other client types validate and write here.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim firstMR = New Torvovia.Core.MethodResult
                Dim rslt = mSysArgs.DalvaVanProvider.SaveRecordData(Me, firstMR.ErrorMessage)
                If rslt Then
                    If broadCastEvents Then
                        Broadcast(soft, ID)
                    End If
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                SaveRecord = firstMR
            Case Else
                ' Reset on each save attempt. It becomes True only when the UPDATE matches no row.
                ReOpenRequired = False
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ' Concurrency is checked as a validation error, so a stale timestamp stops the
                ' save before any SQL runs.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    mr = New Torvovia.Core.MethodResult(errors)
                Else
                    ' An unchanged record reports Success without touching the database, and no
                    ' broadcast is made in that case.
                    If Not HasChanges Then
                        mr = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' Zero rows means the WHERE on id and ConcurTimeStamp matched nothing:
                            ' the row is gone or someone else changed it since it was read. The
                            ' caller must reopen the record before saving again.
                            If (Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0) Then
                                ReOpenRequired = True
                                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailureClientMustReOpen)
                            End If
                            ' The new id comes back through the ReturnId output parameter. It must
                            ' be in the row before AcceptChanges and Broadcast, because both use
                            ' ID.
                            If mbIsNew Then
                                'Need to update the data row with the newly assigned ID as a fetchlist / openrecord is not executed
                                mDataRow("CustomerGroupPalletCardFormatId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            End If
                            ' The test is on a fixed, non-empty literal, so the new timestamp is
                            ' always read back into the row. Without it, the next update would
                            ' carry the old timestamp and match no row.
                            If "ConcurTimeStamp".Length > 0 Then  'Back populate the timestamp value                            
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            End If
                            SaveRecordAudit(soft)
                            ' Update the dataRow. This replaces mDataTable.AcceptChanges()
                            mDataRow.AcceptChanges()
                            ' Broadcast runs after AcceptChanges, so listeners see the saved id
                            ' and timestamp.
                            If broadCastEvents Then
                                Broadcast(soft, ID)
                            End If
                            ' OldId takes the saved id, so the next update targets this row
                            ' through @WhereId. mbIsNew is cleared last.
                            OldId = ID
                            mbIsNew = False
                            mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                        Catch ex As System.Exception
                            ' Any exception becomes a failed result. The row is not accepted and
                            ' mbIsNew is unchanged, so the save can be retried.
                            mr = New Torvovia.Core.MethodResult("Error Saving Customer Group Pallet Card Format", ex)
                        End Try
                    End If
                End If
                SaveRecord = mr
        End Select
    End Function

    ''' <summary>
    ''' WinForm and WebForm clients hand the checked and unchecked lists to the data provider. Other
    ''' client types stop at the first failed save or delete and return that result, and changes
    ''' made in earlier iterations are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim firstMR As New Torvovia.Core.MethodResult
                Dim rslt As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, firstMR.ErrorMessage)
                If rslt Then
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return firstMR
            Case Else
                Dim fArgs As CustomerGroupPalletCardFormat.FilterArguments
                Dim mr As Torvovia.Interfaces.IMethodResult
                Dim childId As Integer
                Dim i As Integer

                Dim parentIdint As Integer = CInt(parentId)
                fArgs = New CustomerGroupPalletCardFormat.FilterArguments
                With fArgs
                    ' First add any ids that need to be added
                    For i = 0 To checkedValues.Length - 1
                        childId = checkedValues(i)
                        .ClearFilterParameters()
                        .CustomerGroupId = parentIdint
                        .PalletCardFormatId = childId
                        If Not RecordExists(fArgs) Then
                            AddNew()
                            CustomerGroupId = parentIdint
                            PalletCardFormatId = childId
                            mr = SaveRecord(False)
                            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If
                        End If
                    Next

                    ' Now delete any records that need to be deleted.
                    For i = 0 To unCheckedValues.Length - 1
                        childId = unCheckedValues(i)
                        .ClearFilterParameters()
                        .CustomerGroupId = parentIdint
                        .PalletCardFormatId = childId
                        If RecordExists(fArgs) Then
                            EnforceDelete = True
                            mr = DeleteRecordsByFilterArguments(fArgs, False, True)
                            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If
                        End If
                    Next

                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    '     /// <summary>
    '     /// Adds the parameters to the supplied command and assigns the sql
    '     /// </summary>
    '     /// <param name="myDbCommand">DbCommand object to add parameters to</param>
    '     /// <param name="bIsInsert">Boolean value indicating if operation is an insert</param>
    '     /// <remarks></remarks>
    '     /// <exception cref="MissingMemberException">Thrown if unable to assign handle to database object</exception>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' Insert or update is chosen from mbIsNew, while bIsInsert only sets the timestamp
        ' parameter direction. SaveRecord passes mbIsNew for both, and the two must agree.
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If


        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder
        ' CreatedDateTime and ConcurTimeStamp are not in the column list. The database fills the
        ' timestamp, and the trailing SELECT reads it back.
        sb.Append("INSERT INTO [dbo].[CustomerGroupPalletCardFormat](")
        sb.Append(CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME)
        sb.Append(", PalletCardFormatId")
        sb.Append(", PalletCardTypeId")
        sb.Append(", DeletedDate")
        sb.Append(", QuantityToPrint")
        sb.Append(") VALUES(")
        sb.Append(" @CustomerGroupId")
        sb.Append(", @PalletCardFormatId")
        sb.Append(", @PalletCardTypeId")
        sb.Append(", @DeletedDate")
        sb.Append(", @QuantityToPrint")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope. The same statement
        ' fills @ReturnId and @ConcurTimeStamp for SaveRecord to copy into the row.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerGroupPalletCardFormat] WHERE CustomerGroupPalletCardFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[CustomerGroupPalletCardFormat] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' The WHERE uses OldId, not the current ID, together with the timestamp read at open. This
        ' is the optimistic concurrency check.
        sb.Append(" WHERE CustomerGroupPalletCardFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The SELECT runs even when the UPDATE matched nothing. SaveRecord checks the row count
        ' before it uses these outputs.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerGroupPalletCardFormat] WHERE CustomerGroupPalletCardFormatId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' OldId is 0 after AddNew, so an update issued before the first save matches no row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        'Insert values for each field
        ' Make sure you add the prefix WHERE_ to "updatable" fields
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, "PalletCardTypeId", DbType.Int32, PalletCardTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "QuantityToPrint", DbType.Int32, QuantityToPrint)
        Dim p As System.Data.SqlClient.SqlParameter
        ' The cast requires a SqlCommand, so this only works with the SqlClient provider. Any
        ' other command type throws InvalidCastException.
        p = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For an insert the timestamp is output only. For an update it carries the current value
        ' into the WHERE and brings back the new one.
        If bIsInsert Then
            p.Direction = System.Data.ParameterDirection.Output
        Else
            p.Direction = System.Data.ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' Filled by both the INSERT and the UPDATE batch. For an update it echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    #End Region

    #Region "ValidateRecord()"
    '     /// <summary>
    '     /// Validate the record contents prior to save. 
    '     /// </summary>
    '     /// <returns>List(of ValidationResults). Empty list if no warnings</returns>
    '     /// <remarks></remarks>
    '     /// 
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Each check adds an error rather than returning, so all missing fields are reported
        ' together. A value of 0 counts as "not entered", and so does -1 for the three ids.
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        'Customer Group required validation.
        If Me.CustomerGroupId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME, "Customer Group must be specified."))
        End If

        'Pallet Card Format required validation.
        If Me.PalletCardFormatId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId, "Pallet Card Format must be specified."))
        End If

        'Pallet Card Type required validation.
        If Me.PalletCardTypeId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId, "Pallet Card Type must be specified."))
        End If

        'Quantity To Print required validation.
        If Me.QuantityToPrint = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint, "Quantity To Print must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' Uses OldId and the held timestamp. An error added here makes SaveRecord return before
        ' any SQL runs.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", CustomerGroupPalletCardFormat.ConcurrencyErrorMessage))
        End If
    End Sub
    '     /// <summary>
    '     /// Test if TimeStamp is current
    '     /// </summary>
    '     /// <returns></returns>
    '     /// <remarks>Uses a unique filter to test if a record exists in the database
    '     /// given primary key and concurrency timestamp</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the database check always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
            With filterArgs
                ' Cleared so the default DeletedDate parameter does not hide a soft-deleted row
                ' from the check.
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
    #End Region

    #Region "DeleteRecord(ByVal value)"
    ' Delete a record. This actually physically deletes the record.
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals(0) matches only a boxed Integer 0. A zero of another numeric type, such as a Long
        ' 0, does not match.
        If (value.Equals(0)) = True Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoAction, "Unable to delete " & ClassNameAsWords & " record where CustomerGroupPalletCardFormatId has not been specified.")
        End If

        Dim mr As Torvovia.Interfaces.IMethodResult

        ' WinForm and WebForm clients hand the delete to the data provider, passing EnforceDelete.
        ' All other client types delete here.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim firstMR As New Torvovia.Core.MethodResult
                Dim rslt As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, firstMR.ErrorMessage)
                If rslt Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    firstMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return firstMR
            Case Else
                Try
                    mr = OpenRecord(value)
                    ' A DeletedDate earlier than the server date counts as already deleted and
                    ' returns Success without a physical delete, unless EnforceDelete is set.
                    ' NewCommon sets EnforceDelete to True.
                    If mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                    ' Passes True for ignoreWarnings, so warnings never block here. Only an error
                    ' message does. The caller's ignoreWarnings goes to DeleteChildren.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    ' Make a call to delete the children.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren runs before the row itself is deleted. It currently returns
                    ' Success with no child work.
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        return mr
                    End If

                    ' Finally delete the record
                    ' Note: In-line SQL Delete statement required as optimistic concurrency is not required for delete.
                    Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments()

                    ' Cleared so that only the id filter remains and a soft-deleted row can also
                    ' be physically removed.
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted is set and the audit written only after the DELETE has run
                    ' without an exception. Broadcast uses the requested value rather than ID.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                Catch err As System.Exception
                    ' A SqlException with this error number is given the foreign key constraint
                    ' message. Any other exception gets the generic message with err.Message.
                    If TypeOf err Is System.Data.SqlClient.SqlException AndAlso CType(err, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(err.Message), err)
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Customer Group Pallet Card Format' Record: " & err.Message, err)
                End Try
        End Select

    End Function

    '     /// <summary>
    '     /// Test if the record can be deleted
    '     /// </summary>
    '     /// <param name="value">Id of record to be deleted</param>
    '     /// <returns></returns>
    '     /// <remarks>Override as required. Code supplied in attribute method assumes 
    '     /// that GetDeleteWarningMessage applies to any other areas of the database where
    '     /// the current record is referenced. Delete warning message will be set appropriately.</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Determine if record can be deleted and add warning message parameters as required.
        ' ErrorMessage or WarningMessage to be set appropriately.
        Dim mr As Torvovia.Core.MethodResult
        ' Starts as NoAction. On the client path a provider failure stays NoAction rather than
        ' becoming Failure.
        mr = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoAction)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim rslt As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings)
                If rslt Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoAction
                End If
                Return mr
            Case Else
                Dim objName As String = ClassNameAsWords
                ' Order matters: an error blocks, then ignoreWarnings allows, then a warning
                ' blocks, otherwise Success. Reference checks that set these messages belong
                ' before these tests.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If
                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If
                mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return mr
        End Select

    End Function

    ' Delete record(s) that match the array of ids. This actually physically deletes the record
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New CustomerGroupPalletCardFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter still carries the default DeletedDate parameter from FilterArguments.New, so
    ''' "all" means whatever that default lets through.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    '     /// <summary>
    '     /// Delete any child record for records to be deleted
    '     /// </summary>
    '     /// <param name="value"></param>
    '     /// <returns></returns>
    '     /// <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            ' There are no child tables to clear, so Success is returned. Child deletes added here
            ' must run before the row delete in DeleteRecord.
            DeleteChildren = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch err As System.Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Customer Group Pallet Card Format", err)
        End Try
    End Function
    #End Region

    #Region "DeleteRecords[by Index]([values], [broadCastEvents])"

    Private Function GetDeleteFilterArguments() As CustomerGroupPalletCardFormat.FilterArguments
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        ' With EnforceDelete, the default DeletedDate parameter is cleared so that soft-deleted
        ' rows are deleted too. Without it, the default stays and limits the delete.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    '     /// <summary>
    '     /// Delete record(s) for index field customer_group_id. This actually physically deletes the record
    '     /// </summary>
    '     ''' <param name="value"></param>
    '     /// <param name="broadCastEvents"></param>
    '     /// <param name="ignoreWarnings">If false then all relations to other tables will be tested before allowing the delete</param>
    Public Function DeleteRecordsByCustomerGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The CustomerGroupId filter is added on top of GetDeleteFilterArguments, so the
        ' EnforceDelete rule applies to it.
        Dim filterArgs As CustomerGroupPalletCardFormat.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .CustomerGroupId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '     /// <summary>
    '     /// Delete record(s) for index field pallet_card_format_id. This actually physically deletes the record
    '     /// </summary>
    '     ''' <param name="value"></param>
    '     /// <param name="broadCastEvents"></param>
    '     /// <param name="ignoreWarnings">If false then all relations to other tables will be tested before allowing the delete</param>
    Public Function DeleteRecordsByPalletCardFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The PalletCardFormatId filter is added on top of GetDeleteFilterArguments, so the
        ' EnforceDelete rule applies to it.
        Dim filterArgs As CustomerGroupPalletCardFormat.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PalletCardFormatId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '     /// <summary>
    '     /// Delete record(s) for index field pallet_card_type_id. This actually physically deletes the record
    '     /// </summary>
    '     ''' <param name="value"></param>
    '     /// <param name="broadCastEvents"></param>
    '     /// <param name="ignoreWarnings">If false then all relations to other tables will be tested before allowing the delete</param>
    Public Function DeleteRecordsByPalletCardTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The PalletCardTypeId filter is added on top of GetDeleteFilterArguments, so the
        ' EnforceDelete rule applies to it.
        Dim filterArgs As CustomerGroupPalletCardFormat.FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PalletCardTypeId = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    #End Region

    #Region "ReActivateRecord(ByVal value)"
    '     /// <summary>
    '     /// Re-Activate a record.
    '     /// </summary>
    '     /// <param name="value"></param>
    '     /// <remarks>If record to be reactivated has child records then
    '     /// override and use code snippet from ReActivateChildRecords. 
    '     /// ( ie. find all child records with the same TimeStamp </remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' The literal is never empty, so the body always runs. A separate instance is used, so
        ' this object's own row is not changed.
        If Not "DeletedDate".Length = 0 Then
            Dim dobj As CustomerGroupPalletCardFormat = New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction)
            Dim mr As Torvovia.Interfaces.IMethodResult = dobj.OpenRecord(value)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(mr.ErrorMessage)
            End If
            ' Get the deleted date from the record that is being reactivated.
            Dim lastDeletedDate = dobj.DeletedDate.AddMinutes(-1)
            ' lastDeletedDate is one minute before the stored deletion time, so children stamped
            ' by the same delete fall on or after it. For example, a deletion at 10:30 gives
            ' 10:29. Setting EmptyDateValue also clears RecordIsDeleted.
            dobj.DeletedDate = EmptyDateValue
            mr = dobj.SaveRecord()
            ' A failed open or save throws ApplicationException carrying the result's message.
            ' Children are reactivated only after the parent save succeeds.
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(mr.ErrorMessage)
            End If
            ReActivateChildRecords(value, lastDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Empty because this table has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    #End Region

    #Region "CustomerGroupPalletCardFormats([values],[pagingOptions])"
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a filter expression
    '     /// </summary>
    '     /// <returns></returns>
    Public Function CustomerGroupPalletCardFormats() As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        ' A new FilterArguments carries the default DeletedDate parameter, so that default limits
        ' the list.
        Return CustomerGroupPalletCardFormats(New CustomerGroupPalletCardFormat.FilterArguments)
    End Function
    ''' <summary>
    ''' Rows are loaded once into a list. The IQueryable then runs over memory, not the database.
    ''' </summary>
    Private Function CustomerGroupPalletCardFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        Dim datTable As System.Data.DataTable
        Dim aList As List(Of CustomerGroupPalletCardFormat) = New List(Of CustomerGroupPalletCardFormat)
        Dim chld As CustomerGroupPalletCardFormat
        ' The column list must match FieldNames.OpenRecordSelect and mDataTableInit, because
        ' OpenRecordByDataRow reads these columns.
        Dim sql As String = "SELECT  CustomerGroupPalletCardFormatId, CustomerGroupId, PalletCardFormatId, PalletCardTypeId, DeletedDate, QuantityToPrint, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerGroupPalletCardFormat]"
        Dim sqlWhere As String = System.String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As System.Data.DataRow In datTable.Rows
            chld = New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction)
            ' Each row becomes its own object that shares mSysArgs and mDbTransaction.
            chld.OpenRecordByDataRow(row)
            aList.Add(chld)
        Next

        Return aList.ToArray.AsQueryable
    End Function

    #End Region

    #Region "ListAsDataTable([filterArgs], [pagingOptions])"
    '     /// <summary>
    '     /// Return entire collection of objects as a datatable. 
    '     /// Datatable to be bound to a grid or a report datasource.
    '     /// Optional FilterArguments parameter provide a means to 
    '     /// limit the scope of the result set. Optional Paging argument
    '     /// allows users to ask for specified pages of data.
    '     /// </summary>
    '     /// <returns>Datatable</returns>
    '     /// <remarks>If filterArgs are specified then only the fields
    '     /// specified are available to the programmer.</remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New CustomerGroupPalletCardFormat.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' WinForm and WebForm clients get the provider's table. Other client types run LIST_SQL
        ' here.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Handle Optional String Argument and any associated fieldnames
                Dim ListSQL As String
                Dim ListSQLSortOrder As String
                Dim ListSQLWhere As String
                ' A Nothing string equals "" in a Visual Basic Select Case, so Nothing is also
                ' accepted. Any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""   ' OK Nothing implemented


                        ListSQL = LIST_SQL
                        ListSQLSortOrder = LIST_SQL_ORDER_BY
                        ListSQLWhere = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select


                ' The WHERE comes only from filterArgs, because the extra list WHERE is empty and
                ' the order is always by CustomerGroupId.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, ListSQL, sqlWhere, ListSQLSortOrder, ListSQLWhere)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    #End Region

    #Region "FetchListForComboControl"
    '     /// <summary>
    '     /// Return entire collection of objects as a datatable. 
    '     /// Datatable to be bound to a combobox.
    '     /// Optional FilterArguments parameter provide a means to 
    '     /// limit the scope of the result set. 
    '     /// </summary>
    '     /// <returns>Datatable</returns>
    '     /// <remarks>Only ID and UniqueDescription are returned.</remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New CustomerGroupPalletCardFormat.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlGet As String, sqlGroupBy As String, sqlOrderBy As String, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            ' Only the empty or Nothing OptionalStringArgument is accepted. Any other value throws
            ' SystemException.
            Case ""
                sqlOrderBy = ""
                sqlGroupBy = ""
                ' Give better description by naming fields that make up a relation to another record
                sqlGet = "SELECT  [dbo].[CustomerGroupPalletCardFormat].CustomerGroupPalletCardFormatId As [ID], [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group] FROM [dbo].[CustomerGroupPalletCardFormat] " &
                         " LEFT OUTER JOIN [dbo].[CustomerGroup] ON [dbo].[CustomerGroupPalletCardFormat].CustomerGroupId = [dbo].[CustomerGroup].CustomerGroupID"
                ' The LEFT OUTER JOIN keeps rows with no matching CustomerGroup, and these show a
                ' null description. The earlier empty sqlOrderBy is replaced here.
                sqlOrderBy = " ORDER BY dbo.CustomerGroup.CustomerGroupDescription ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlGet, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' No OptionalStringArgument check is made. The value column is PalletCardFormatId rather than
    ''' the row id, and rows without a matching PalletCardFormat are dropped by the INNER JOIN.
    ''' </summary>
    Public Function FetchListForComboControlCustom(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sqlGet As String
        Dim sqlGroupBy As String = System.String.Empty
        Dim sqlOrderBy As String = System.String.Empty
        Dim sqlWhere As String


        ' Give better description by naming fields that make up a relation to another record
        sqlGet = "SELECT PalletCardFormat.PalletCardFormatId, " &
                 "PalletCardFormat.PalletCardFormatCode AS [Code], " &
                 "CustomerGroupPalletCardFormat.QuantityToPrint " &
                 "FROM CustomerGroupPalletCardFormat " &
                 "INNER JOIN PalletCardFormat ON CustomerGroupPalletCardFormat.PalletCardFormatId = PalletCardFormat.PalletCardFormatId"
        sqlOrderBy = " ORDER BY PalletCardFormat.PalletCardFormatCode ASC"

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlGet, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function

    '     /// <summary>
    '     /// Test if a record is a unique record in a datatable
    '     /// </summary>
    '     /// <param name="datTable">DataTable object of values to be tested</param>
    '     /// <param name="row">DataRow object containing test data</param>
    '     /// <returns>Boolean</returns>
    '     /// <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' Starts from an empty array and compares only the field names that GetMappedFieldNames
        ' returns.
        Dim aFields() As String = {}
        aFields = GetMappedFieldNames(aFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, aFields)
    End Function

    #End Region

    #Region "FetchList([filterArgs],[pagingOptions])"
    ' A FetchList() is a collection of objects used primarily to populate lists in the user interface.
    ' Only include fields to be displayed to the user or which provide additional reference/description to the user.
    ' The main or calling query may be inner joined to any lookup table such as the CustomerGroup. Only
    ' include lookup fields drawn from tables that are inner joined to the main/calling query.
    ' Other fields from other tables may be included ( by way of T-SQL sub-selects ) so long as access to these
    ' fields are read-only.
    ' If a field is to be limited by records in another table then specify a filter argument typically
    ' based upon a Primary key field in the other table.
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' An empty order-by leaves the row order to the database.
        Dim sqlOrderBy As String = System.String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' Provide for a default filter argument. (uses all default values)
        If filterArgs Is Nothing Then
            ' A Nothing filter is replaced by a default one, which brings in the default
            ' DeletedDate parameter.
            filterArgs = New CustomerGroupPalletCardFormat.FilterArguments
        End If

        Dim sqlGet As String, sqlGroupBy As String, sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""   ' OK Nothing implemented

                ' Give better description by naming fields that make up a relation to another record
                sqlGet = "SELECT [dbo].[CustomerGroupPalletCardFormat].CustomerGroupPalletCardFormatId AS [ID], " &
                         "[dbo].[CustomerGroup].CustomerGroupID, " &
                         "[dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group], " &
                         "[dbo].[PalletCardFormat].PalletCardFormatId, " &
                         "[dbo].[PalletCardFormat].PalletCardFormatDescription AS [Pallet Card Format], " &
                         "[dbo].[PalletCardType].PalletCardTypeId, " &
                         "[dbo].[PalletCardType].PalletCardTypeDescription AS [Pallet Card Type], " &
                         "[dbo].[CustomerGroupPalletCardFormat].DeletedDate AS [Deleted Date], " &
                         "[dbo].[CustomerGroupPalletCardFormat].QuantityToPrint AS [Quantity To Print], " &
                         "[dbo].[CustomerGroupPalletCardFormat].ConcurTimeStamp AS [Concur Time Stamp] " &
                         "FROM [dbo].[CustomerGroupPalletCardFormat] " &
                         " INNER JOIN dbo.[CustomerGroup] ON [dbo].[CustomerGroupPalletCardFormat].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID]" &
                         " INNER JOIN dbo.[PalletCardFormat] ON [dbo].[CustomerGroupPalletCardFormat].[PalletCardFormatId] = dbo.[PalletCardFormat].[PalletCardFormatId]" &
                         " INNER JOIN dbo.[PalletCardType] ON [dbo].[CustomerGroupPalletCardFormat].[PalletCardTypeId] = dbo.[PalletCardType].[PalletCardTypeId]"
                ' All three joins are INNER JOINs, so a row is missing from the list when any of
                ' its customer group, format or type rows is missing.
                sqlGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlGet, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for other client types, so every name throws
                ' SystemException.
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    '    /// <summary>
    '    /// Perform a generic Operation
    '    /// </summary>
    '    /// <param name="methodName">name of the operation to be performed</param>
    '    /// <param name="szData">JSON Formatted info to be passed down for processing</param>
    '    /// <param name="errmsg">Error message to be passed back to caller</param>
    '    /// <returns>Boolean True if success, Boolean false if not</returns>
    '    /// <remarks>
    '    /// Defers request to a generated data provider if running in a WEB/WIN client.
    '    /// Server versions have to override FetchDataSet and provide implementation details
    '    /// </remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' For other client types, any method name returns False with a message in errmsg rather
        ' than throwing.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' For other client types, any name returns False with a message in errMsg rather
                ' than throwing.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ' Return collection of CustomerGroupPalletCardFormat objects given a filter expression
    Public Function ListAsCustomerGroupPalletCardFormats() As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        ' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter
        ' from FilterArguments.New is not added here.
        Return ListAsCustomerGroupPalletCardFormats(Nothing)
    End Function
    Private Function ListAsCustomerGroupPalletCardFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim datTable As System.Data.DataTable
        Dim aList As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat) = New System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim chld As CustomerGroupPalletCardFormat
        ' The column list must match FieldNames.OpenRecordSelect, because OpenRecordByDataRow
        ' reads these columns.
        Dim sql As String = "SELECT  CustomerGroupPalletCardFormatId, CustomerGroupId, PalletCardFormatId, PalletCardTypeId, DeletedDate, QuantityToPrint, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerGroupPalletCardFormat]"
        Dim sqlWhere As String = System.String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As System.Data.DataRow In datTable.Rows
            chld = New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction)
            chld.OpenRecordByDataRow(row)
            aList.Add(chld)
        Next

        ' Returns the list itself. CustomerGroupPalletCardFormats returns the same rows wrapped as
        ' an IQueryable.
        Return aList
    End Function

    #End Region

    #Region "Lists and counts filtered by CustomerGroupId"
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a customer_group_id and deleted_date
    '     /// </summary>
    Public Function CustomerGroupPalletCardFormatsByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            ' The ">=" operator is passed through to SetFilter, keeping rows whose DeletedDate is
            ' on or after the given date.
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
        End With
        Return CustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     /// Allows caller to list all records for a given customer_group_id as a data table
    '     /// </summary>
    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a customer_group_id and deleted_date
    '     /// </summary>
    Public Function ListAsCustomerGroupPalletCardFormatsByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
        End With
        Return ListAsCustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     ///Used to populate DDL data source
    '     /// </summary>
    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a pallet_card_format_id and deleted_date
    '     /// </summary>
    Public Function CustomerGroupPalletCardFormatsByPalletCardFormatId(ByVal value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return CustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     /// Allows caller to list all records for a given pallet_card_format_id as a data table
    '     /// </summary>
    Public Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a pallet_card_format_id and deleted_date
    '     /// </summary>
    Public Function ListAsCustomerGroupPalletCardFormatsByPalletCardFormatId(ByVal value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return ListAsCustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     ///Used to populate DDL data source
    '     /// </summary>
    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a pallet_card_type_id and deleted_date
    '     /// </summary>
    Public Function CustomerGroupPalletCardFormatsByPalletCardTypeId(ByVal value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId = value
        End With
        Return CustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     /// Allows caller to list all records for a given pallet_card_type_id as a data table
    '     /// </summary>
    Public Function ListAsDataTableByPalletCardTypeId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a pallet_card_type_id and deleted_date
    '     /// </summary>
    Public Function ListAsCustomerGroupPalletCardFormatsByPalletCardTypeId(ByVal value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId = value
        End With
        Return ListAsCustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     ///Used to populate DDL data source
    '     /// </summary>
    Public Function FetchListForComboControlByPalletCardTypeId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a deleted_date
    '     /// </summary>
    Public Function CustomerGroupPalletCardFormatsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return CustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     /// Allows caller to list all records for a given deleted_date as a data table
    '     /// </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return collection of CustomerGroupPalletCardFormat objects given a deleted_date
    '     /// </summary>
    Public Function ListAsCustomerGroupPalletCardFormatsByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of CustomerGroupPalletCardFormat)
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsCustomerGroupPalletCardFormats(filterArgs)
    End Function
    '     /// <summary>
    '     ///Used to populate DDL data source
    '     /// </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return record count given customer_group_id and deleted_date
    '     /// </summary>
    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return record count given pallet_card_format_id and deleted_date
    '     /// </summary>
    Public Function RecordCountByPalletCardFormatId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return record count given pallet_card_type_id and deleted_date
    '     /// </summary>
    Public Function RecordCountByPalletCardTypeId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardTypeId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    '     /// <summary>
    '     /// Return record count given deleted_date
    '     /// </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New CustomerGroupPalletCardFormat.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region

    #Region "New()"
    Public Sub New()
        'This sub is used to create a CustomerGroupPalletCardFormat object with default mSysArgs values. 
        'Unique CustomerGroupPalletCardFormat objects are not required in the Win Client.
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' Call to New() replaced by MyBase.New(sysArgs)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        ' MyclassName replaced by CustomerGroupPalletCardFormat(transaction) 
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    #End Region

    #Region "Overrides"
    '     /// <summary>
    '     /// New method. Gets called by all New overloads
    '     /// </summary>
    '     /// <remarks>User Controls, Etc</remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs for every New overload. After it, deletes are enforced by default and DeletedDate
        ' marks soft deletion.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
        ' With EnforceDelete True, DeleteRecord skips the "already deleted" shortcut, and
        ' GetDeleteFilterArguments clears the default DeletedDate filter.
        EnforceDelete = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first if none exists, so the dictionary always has somewhere to go.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Derived after the copy: OldId from the loaded id, new when that id is 0, and deleted
            ' when DeletedDate differs from EmptyDateValue.
            OldId = ID
            mbIsNew = CInt(mDataRow("CustomerGroupPalletCardFormatId")) = 0
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        'Create the table
        mDataTable = New System.Data.DataTable

        'Define datatable columns 
        ' add default value so that allow null= false field will be set
        With mDataTable
            ' Unique Primary Key
            Dim col As New System.Data.DataColumn("CustomerGroupPalletCardFormatId", GetType(Integer))
            ' 0 marks a row not yet saved. OpenRecord and DeleteRecord refuse 0.
            col.DefaultValue = 0
            .Columns.Add(col)
            ' The display field 
            col = New System.Data.DataColumn(CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the "not chosen" value tested by the CustomerGroup getter.
            col.DefaultValue = -1     ' OK
            .Columns.Add(col)
            ' PalletCardFormatId
            col = New System.Data.DataColumn("PalletCardFormatId", GetType(Integer))
            ' -1 is the "not chosen" value tested by the PalletCardFormat getter.
            col.DefaultValue = -1     ' OK
            .Columns.Add(col)
            ' PalletCardTypeId
            col = New System.Data.DataColumn("PalletCardTypeId", GetType(Integer))
            ' -1 is the "not chosen" value tested by the PalletCardType getter.
            col.DefaultValue = -1     ' OK
            .Columns.Add(col)
            ' Deleted DateTime. Primary field in most filterArguments
            col = New System.Data.DataColumn("DeletedDate", GetType(Date))
            ' EmptyDateValue means "not deleted". The DeletedDate setter and RecordData both
            ' compare against it.
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            ' QuantityToPrint
            col = New System.Data.DataColumn("QuantityToPrint", GetType(Integer))
            ' ValidateRecord rejects 0, so QuantityToPrint must be set before a save.
            col.DefaultValue = 0     ' OK
            .Columns.Add(col)
            ' CreatedDateTime
            col = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
            ' There is no default here. AddNew sets the value, and the getter reads DBNull as
            ' DateTime.MinValue.
            .Columns.Add(col)
            ' Concurrency Control
            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
    #End Region

    #Region "Class FilterArguments"
    '     /// <summary>
    '     /// FilterArguments provides a structure to specify class filter arguments. 
    '     /// </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each filter is keyed by table name and column. arithOperator defaults to "=", and an
        ''' unset filter reads back as 0.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.CustomerGroupPalletCardFormatId, 0)     ' OK
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.CustomerGroupPalletCardFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletCardFormatId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId, 0)     ' OK
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletCardTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId, 0)     ' OK
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list filter on the PalletCardTypeId column, for matching several type ids at
        ''' once.
        ''' </summary>
        Public WriteOnly Property PalletCardTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId, DbType.Int32, Value, arithOperator, "PalletCardTypeIds", "PalletCardTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' An unset filter reads back as Nothing, which for a Date is Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from and to range on DeletedDate through SetDateRange rather than a single
            ' comparison.
            SetDateRange(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property QuantityToPrint(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent together with Id to test whether the held timestamp is still
        ''' current.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter. Callers that must
            ' see soft-deleted rows call ClearFilterParameters first.
            MyBase.AddDefaultDeletedDateParameter(CustomerGroupPalletCardFormat.TABLE_NAME, CustomerGroupPalletCardFormat.FieldNames.DeletedDate)
        End Sub
    End Class
    #End Region

    #Region "Class FieldNames"
    '     /// <summary>
    '     /// FieldNames specifies constant field names for the CustomerGroupPalletCardFormat table. */
    '     /// </summary>);
    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomerGroupPalletCardFormatId name the same primary key column. CustomerGroupId
        ''' follows DISPLAY_FIELDNAME.
        ''' </summary>
        Public Const Id As String = "CustomerGroupPalletCardFormatId"
        Public Const CustomerGroupPalletCardFormatId As String = "CustomerGroupPalletCardFormatId"
        Public Const CustomerGroupId As String = CustomerGroupPalletCardFormat.DISPLAY_FIELDNAME
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const PalletCardTypeId As String = "PalletCardTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const QuantityToPrint As String = "QuantityToPrint"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Keep this column list in step with the list SQL above and with mDataTableInit, because
        ''' all of them are read into the same row.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerGroupPalletCardFormatId, CustomerGroupId, PalletCardFormatId, PalletCardTypeId, DeletedDate, QuantityToPrint, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerGroupPalletCardFormat]"

        Public Shared Function ToArray() As String()
            ' Returns a new array on each call. InitDataRow and GetFieldNames rely on this set of
            ' columns.
            Return New String() {CustomerGroupPalletCardFormat.FieldNames.CustomerGroupPalletCardFormatId,
                     CustomerGroupPalletCardFormat.FieldNames.CustomerGroupId,
                     CustomerGroupPalletCardFormat.FieldNames.PalletCardFormatId,
                     CustomerGroupPalletCardFormat.FieldNames.PalletCardTypeId,
                     CustomerGroupPalletCardFormat.FieldNames.DeletedDate,
                     CustomerGroupPalletCardFormat.FieldNames.QuantityToPrint,
                     CustomerGroupPalletCardFormat.FieldNames.CreatedDateTime,
                     CustomerGroupPalletCardFormat.FieldNames.ConcurTimeStamp}

        End Function

    End Class

#End Region

End Class
