' Wraps one row of the OperationalCostCharacteristic table in a DataRow-backed business object.
' Each row links a characteristic type and parent either to a comma-separated list of value ids or
' to a date range, under a cost identified by UniqueParentId. Saves, deletes, checked-list
' updates, data-table lists and generic operations first check the client type: thin and WebApi
' clients hand the work to DalvaVanProvider, while other clients build and run SQL themselves
' inside the shared mDbTransaction. Saving runs ValidateRecord, then a database uniqueness and
' timestamp check, then an insert or an optimistic-concurrency update, then audit, AcceptChanges,
' a cost-recalculation notification and an optional broadcast. The nested FilterArguments and
' FieldNames classes supply the filter keys and column names that every query, list and copy
' routine builds from.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Models.Notifications

''' <summary>
''' A business object for one OperationalCostCharacteristic row, held in mDataRow. Thin and
''' WebApi clients send saves, deletes and lists to DalvaVanProvider. Rich clients run the SQL
''' directly through mDbTransaction.
''' </summary>
<DataContract()>
Public Class OperationalCostCharacteristic
    Inherits Torvovia.Core.BaseBusinessClass
    Implements ICharacteristicValue


#Region "Constants"


    ''' <summary>
    ''' Serves as the display, find and value-sort member and also as the literal
    ''' CharacteristicTypeId column name in SQL, filters and the DataRow, so changing it affects all
    ''' of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CharacteristicTypeId"


    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which appears in open and delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Operational Cost Characteristic"
    Public Const TABLE_NAME As String = "[dbo].[OperationalCostCharacteristic]"

    ''' <summary>
    ''' Added as a validation error when IsTimeStampCurrent finds that the stored row no longer
    ''' carries the timestamp this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Rich-client list query for ListAsDataTable; the raw numeric type id, not its description, is
    ''' shown under the caption Characteristic Type.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OperationalCostCharacteristicId, CharacteristicTypeId As [Characteristic Type] FROM [dbo].[OperationalCostCharacteristic]"
    ''' <summary>
    ''' Appended by ListAsDataTable, so plain lists sort by the numeric type id.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CharacteristicTypeId"

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Backing field for PerformCostRecalculation, True on every new instance.
    ''' </summary>
    Private _PerformCostRecalculation As Boolean = True
    ''' <summary>
    ''' Caches for the lazily loaded related records; each is reloaded whenever the stored id
    ''' changes, as the CharacteristicType and CharacteristicParent properties show.
    ''' </summary>
    Private _characteristicType As CharacteristicType
    Private _characteristicParent As CharacteristicParent

    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips its duplicate-row query for new records only;
    ''' existing records are still checked, and the timestamp check runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#End Region

    ''' <summary>
    ''' Lets base-class code obtain a filter object of this class's type, so the default
    ''' deleted-date parameter from the FilterArguments constructor is applied.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OperationalCostCharacteristic.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member name from a filter expression to its column: ID becomes
    ''' OperationalCostCharacteristicId, and the other supported members already match their
    ''' columns. Any other name, for example CharacteristicValueIds, throws NotSupportedException,
    ''' so making a new property filterable means adding a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.OperationalCostCharacteristicId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case FieldNames.CharacteristicParentId
                Return FieldNames.CharacteristicParentId
            Case FieldNames.CharacteristicValue
                Return FieldNames.CharacteristicValue
            Case FieldNames.FromDate
                Return FieldNames.FromDate
            Case FieldNames.ToDate
                Return FieldNames.ToDate
            Case FieldNames.DeletedDate
                Return FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp
            Case FieldNames.UniqueParentId
                Return FieldNames.UniqueParentId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region "Properties"

    ''' <summary>
    ''' Flag for callers, defaulting to True through its backing field.
    ''' </summary>
    Public Property PerformCostRecalculation As Boolean
        Get
            Return _PerformCostRecalculation
        End Get
        Set(value As Boolean)
            _PerformCostRecalculation = value
        End Set
    End Property

    ''' <summary>
    ''' Reads PriorityValue through the lazy CharacteristicType property, so the first read, or a
    ''' read after CharacteristicTypeId changes, may open a CharacteristicType record and throws
    ''' ApplicationException if that open fails.
    ''' </summary>
    Public ReadOnly Property CharacteristicPriorityValue As Integer Implements ICharacteristicValue.CharacteristicPriorityValue
        Get
            Return CharacteristicType.PriorityValue
        End Get
    End Property

#End Region

#Region "Interfaces"

    ''' <summary>
    ''' These interface properties hand column names to generic characteristic code, letting it
    ''' filter and read rows without knowing this table's columns.
    ''' </summary>
    Public ReadOnly Property FromDateFieldName As String Implements ICharacteristicValue.FromDateFieldName
        Get
            Return FieldNames.FromDate
        End Get
    End Property

    Public ReadOnly Property ToDateFieldName As String Implements ICharacteristicValue.ToDateFieldName
        Get
            Return FieldNames.ToDate
        End Get
    End Property

    ''' <summary>
    ''' Re-exposes the base members under the IDataObject interface names.
    ''' </summary>
    Public ReadOnly Property SysArgs As ISystemArguments Implements IDataObject.SysArgs
        Get
            Return MyBase.SysArgs
        End Get
    End Property

    Public ReadOnly Property IsNew As Boolean Implements IDataObject.IsNew
        Get
            Return MyBase.IsNew
        End Get
    End Property

    ''' <summary>
    ''' Presents the comma-separated CharacteristicValue column as a list of boxed integers, the
    ''' shape ICharacteristicValue consumers work with.
    ''' </summary>
    Public Property CharacteristicValueIds As List(Of Object) Implements ICharacteristicValue.CharacteristicValueIds
        Get

            ' Splits on commas and converts each piece with CInt: "3,7,12" yields 3, 7 and 12. An
            ' empty string splits into one empty piece, CInt fails on it and the Catch returns an
            ' empty list; a DBNull column or a non-numeric piece ends the same way.
            Try
                Return CStr(mDataRow(FieldNames.CharacteristicValue)).Split(","c).Select(Function(charValue) CInt(charValue)).
                    Cast(Of Object).ToList
            Catch ex As Exception
                Return New List(Of Object)
            End Try

        End Get
        Set(value As List(Of Object))

            Try
                ' Joins the items with commas, so {3, 7} stores "3,7". This writes the row
                ' directly and skips the trimming done by the CharacteristicValue setter; if the
                ' join throws, as with a Nothing list, the column is set to an empty string.
                mDataRow(FieldNames.CharacteristicValue) = String.Join(",", value)
            Catch ex As Exception
                mDataRow(FieldNames.CharacteristicValue) = ""
            End Try

        End Set
    End Property

    Public ReadOnly Property FormDescription As String Implements ICharacteristicValue.FormDescription
        Get
            Return "Operational Cost Characteristic Edit"
        End Get
    End Property

    Public ReadOnly Property LabelDescription As String Implements ICharacteristicValue.LabelDescription
        Get

            ' Chooses the label by comparing CharacteristicParentId with the
            ' CharacteristicParentIndex values; SellLine is labelled Master Purchase Order, and
            ' any id not listed, including 0 on a blank record, falls back to Operational Cost.
            Select Case CharacteristicParentId
                Case CharacteristicParent.CharacteristicParentIndex.Credit
                    Return "Credit"
                Case CharacteristicParent.CharacteristicParentIndex.Despatch
                    Return "Despatch"
                Case CharacteristicParent.CharacteristicParentIndex.PackRun
                    Return "Packrun"
                Case CharacteristicParent.CharacteristicParentIndex.PurchaseOrder
                    Return "Purchase Order"
                Case CharacteristicParent.CharacteristicParentIndex.SellLine
                    Return "Master Purchase Order"
                Case CharacteristicParent.CharacteristicParentIndex.Template
                    Return "Template"
                Case CharacteristicParent.CharacteristicParentIndex.PaymentPool
                    Return "Payment Pool"
                Case Else
                    Return "Operational Cost"
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Tells generic characteristic code that the type id column is the one to match on.
    ''' </summary>
    Public ReadOnly Property SohCharacteristicFieldName As String Implements ICharacteristicValue.SohCharacteristicFieldName
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public ReadOnly Property CharacteristicValueFieldName As String Implements ICharacteristicValue.CharacteristicValueFieldName
        Get
            Return FieldNames.CharacteristicValue
        End Get
    End Property

    ''' <summary>
    ''' Returns this table's own primary-key column, not CharacteristicParentId, so interface
    ''' consumers treat each row's id as the parent key.
    ''' </summary>
    Public ReadOnly Property ParentFieldName As String Implements ICharacteristicValue.ParentFieldName
        Get
            Return OperationalCostCharacteristic.FieldNames.OperationalCostCharacteristicId
        End Get
    End Property


#End Region

#Region "Inherited Properties & Functions"

    ''' <summary>
    ''' Returning False keeps this object out of the base class's generic edit UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Displays the type id as text, for example 7 gives "7", because UniqueDescription is built
    ''' from CharacteristicTypeId alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            ' Only the numeric CharacteristicTypeId goes into the description, so two rows sharing
            ' a type share a description.
            With New StringBuilder
                If .Length > 0 Then .Append(", ")
                .Append(CharacteristicTypeId.ToString)
                Return .ToString
            End With

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get

            Return DISPLAY_FIELDNAME

        End Get
    End Property

    ''' <summary>
    ''' The primary key and value member are the identity column, which SaveRecord fills from the
    ''' ReturnId output parameter after an insert.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get

            Return "OperationalCostCharacteristicId"

        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get

            Return "OperationalCostCharacteristicId"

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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the value OpenRecord rejects and RecordData treats as new; setting
    ''' Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.OperationalCostCharacteristicId)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.OperationalCostCharacteristicId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.OperationalCostCharacteristicId) = DBNull.Value
            Else
                mDataRow(FieldNames.OperationalCostCharacteristicId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backed by the DISPLAY_FIELDNAME column, which defaults to 0 in mDataTableInit;
    ''' ValidateRecord treats 0 as not specified.
    ''' </summary>
    Public Property CharacteristicTypeId As Integer Implements ICharacteristicValue.CharacteristicTypeId
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the related type record, loading it lazily and keeping it in step with
    ''' CharacteristicTypeId.
    ''' </summary>
    Public ReadOnly Property CharacteristicType() As CharacteristicType
        Get

            ' First access creates the record on the same sysArgs and transaction and blanks it
            ' with AddNew before any comparison.
            If _characteristicType Is Nothing Then
                _characteristicType = New CharacteristicType(mSysArgs, mDbTransaction)
                _characteristicType.AddNew()
            End If
            With _characteristicType
                ' Reloads only when the cached record's id differs: changing CharacteristicTypeId
                ' from 2 to 4 triggers OpenRecord(4) on the next read, while -1 swaps in a blank
                ' record instead of querying.
                If CInt(.ID) <> CharacteristicTypeId Then
                    If CharacteristicTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(CharacteristicTypeId)
                        ' On a failed open the cache is cleared before throwing, so the next read
                        ' starts over with a new blank instance instead of keeping a half-loaded
                        ' one.
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _characteristicType = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", mr.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _characteristicType

        End Get
    End Property


    <DataMember()>
    Public Property CharacteristicParentId As Integer Implements ICharacteristicValue.CharacteristicParentId
        Get
            Return CInt(mDataRow(FieldNames.CharacteristicParentId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CharacteristicParentId) = value
        End Set
    End Property

    ''' <summary>
    ''' Works like CharacteristicType but keyed by CharacteristicParentId: -1 gives a blank record,
    ''' any other changed id opens that record, and a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property CharacteristicParent() As CharacteristicParent
        Get

            If _characteristicParent Is Nothing Then
                _characteristicParent = New CharacteristicParent(mSysArgs, mDbTransaction)
                _characteristicParent.AddNew()
            End If
            With _characteristicParent
                If CInt(.ID) <> CharacteristicParentId Then
                    If CharacteristicParentId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(CharacteristicParentId)
                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _characteristicParent = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", mr.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _characteristicParent

        End Get
    End Property


    ''' <summary>
    ''' Holds the raw comma-separated id list, required by ValidateRecord only for types that are
    ''' not date filters; the setter trims surrounding spaces, so " 3,7 " is stored as "3,7".
    ''' </summary>
    <DataMember()>
    Public Property CharacteristicValue As String
        Get
            Return CStr(mDataRow(FieldNames.CharacteristicValue))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.CharacteristicValue) = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' FromDate and ToDate are required, and must be in order, only when the type's IsDateFilter is
    ''' set; otherwise they keep the EmptyDateValue default from mDataTableInit.
    ''' </summary>
    <DataMember()>
    Public Property FromDate As Date Implements ICharacteristicValue.FromDate
        Get
            Return CDate(mDataRow(FieldNames.FromDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.FromDate) = value
        End Set
    End Property


    <DataMember()>
    Public Property ToDate As Date Implements ICharacteristicValue.ToDate
        Get
            Return CDate(mDataRow(FieldNames.ToDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.ToDate) = value
        End Set
    End Property


    ''' <summary>
    ''' Date record was deleted or inactive
    ''' </summary>
    <DataMember()>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' The default Date value, such as Nothing assigned by a caller, is normalised to
            ' EmptyDateValue, and RecordIsDeleted follows: any other value marks the record
            ' deleted, EmptyDateValue marks it active.
            If value = #12:00:00 AM# Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property


    ''' <summary>
    ''' Date record was created
    ''' </summary>
    <DataMember()>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A row built without AddNew has no default for this column, so DBNull is returned as
            ' Nothing, the default Date value, instead of failing the cast.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property


    ''' <summary>
    ''' Concurrency control - time stamp.
    ''' </summary>
    <DataMember()>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, so a new record carries no timestamp until the insert's
            ' output parameter fills it.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    ''' Used to identify records that need to have similar values updated throughout.
    ''' </summary>
    <DataMember()>
    Public Property UniqueParentId As Integer
        Get
            ' Groups rows belonging to the same cost; it is part of the uniqueness key, must be
            ' non-zero, and is sent with CharacteristicParentId in the cost-recalculation
            ' notification.
            Return CInt(mDataRow(FieldNames.UniqueParentId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.UniqueParentId) = value
        End Set
    End Property

#End Region

#Region "Generated By Code Factory"

#Region "Create"

    ''' <summary>
    ''' Resets the instance to an unsaved record: a fresh default row, OldId 0 so no update can
    ''' target an old id, CreatedDateTime from the client clock and DeletedDate set to
    ''' EmptyDateValue. The cached related records are left as they are and resync on their next
    ''' read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the id and marks the record new, so the next
    ''' save inserts a copy; the old CreatedDateTime and ConcurTimeStamp stay in the row.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.OperationalCostCharacteristicId) = 0


    End Sub
#End Region

#Region "Existence of Record"

    ''' <summary>
    ''' Delegates to the base filter-based lookup, which the id overload below feeds.
    ''' </summary>
    Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as not existing; any other value goes through CInt, so a non-numeric value
        ' throws rather than returning False.
        If IsDBNull(value) Then
            Return False
        End If
        Dim aFilterArguments As OperationalCostCharacteristic.FilterArguments
        aFilterArguments = New OperationalCostCharacteristic.FilterArguments
        With aFilterArguments
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(aFilterArguments)

    End Function

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Builds a blank template row from a fresh instance's table and passes it, with the FieldNames
    ''' column list, to the base overload together with the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim datRow As DataRow = New OperationalCostCharacteristic(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, datRow, OperationalCostCharacteristic.FieldNames.ToArray)

    End Sub


    ''' <summary>
    ''' Integer-typed wrapper over the base GetIdByCode lookup.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function


#End Region

#Region "Field Name Functions"

    ''' <summary>
    ''' Column order comes from FieldNames.ToArray, which matches OpenRecordSelect and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return OperationalCostCharacteristic.FieldNames.ToArray
    End Function

#End Region

#Region "Opening Record"

    ''' <summary>
    ''' Open record from Id Value.  Can be overridden. Default is single value integer.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Must be overridden. Default is single value integer.
        ' Should set up filter arguments and then call OpenRecordByFilterArguments.

        If CInt(value) = 0 Then
            ' CInt(Nothing) is also 0, so both 0 and Nothing fail here without a query, while a
            ' non-numeric value throws from CInt.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim aFilterArguments As OperationalCostCharacteristic.FilterArguments
        aFilterArguments = New OperationalCostCharacteristic.FilterArguments
        With aFilterArguments
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(aFilterArguments)

    End Function

    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region "Saving Record"

    ''' <summary>
    ''' Goes through the base class; the overload taking broadCastEvents, further down, holds this
    ''' class's own save steps.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

#Region "Checked Listbox Data Functions"


    ''' <summary>
    ''' Adds rows for newly checked ids and removes rows for unchecked ids, stopping at the first
    ''' failure.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult

        ' Thin and WebApi clients send the whole set to DalvaVanProvider in one call; a False
        ' reply is reported as CommunicationError with the provider's message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Dim mrResult As New MethodResult
                mrResult.Result = If(mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                                  checkedValues,
                                                                                  unCheckedValues,
                                                                                  optionalArgument,
                                                                                  mrResult.ErrorMessage),
                                        IMethodResult.MethodResultStatus.OK, IMethodResult.MethodResultStatus.CommunicationError)
                Return mrResult
        End Select


        Dim ParentKeyId As Integer = CInt(parentId)
        Dim aFilterArguments As OperationalCostCharacteristic.FilterArguments

        aFilterArguments = New OperationalCostCharacteristic.FilterArguments
        With aFilterArguments
            ' For each checked id with no matching row, a blank record is created and saved
            ' without broadcasting; the first failing save is returned at once, and rows saved in
            ' earlier iterations stay saved.
            For i = 0 To checkedValues.Length - 1
                Dim checkedId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                .Id = checkedId
                If Not RecordExists(aFilterArguments) Then
                    AddNew()

                    Dim mr As IMethodResult = SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If
                End If
            Next
            ' Each unchecked id that still exists is removed through
            ' DeleteRecordsByFilterArguments with broadcasting off and warnings ignored, after
            ' EnforceDelete is set; that flag remains True on the instance afterwards.
            For i = 0 To unCheckedValues.Length - 1
                Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = unCheckedId
                If RecordExists(aFilterArguments) Then
                    EnforceDelete = True
                    Dim mr As IMethodResult = DeleteRecordsByFilterArguments(aFilterArguments, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

#End Region

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE text from mbIsNew and adds the same value parameters to both;
    ''' bIsInsert only decides the direction of the timestamp parameter, so it must agree with
    ''' mbIsNew, as SaveRecord ensures by passing mbIsNew.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)


        Return myDbCommand

    End Function

    ''' <summary>
    ''' Inserts the row and, in the same batch, returns the new identity and the server-generated
    ''' ConcurTimeStamp through output parameters; SCOPE_IDENTITY limits the identity to this
    ''' statement's scope, so identities created by triggers are not picked up.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sb = New StringBuilder
        sb.Append("INSERT INTO [dbo].[OperationalCostCharacteristic](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", CharacteristicParentId")
        sb.Append(", CharacteristicValue")
        sb.Append(", FromDate")
        sb.Append(", ToDate")
        sb.Append(", DeletedDate")
        sb.Append(", UniqueParentId")
        sb.Append(") VALUES(")
        sb.Append(" @CharacteristicTypeId")
        sb.Append(", @CharacteristicParentId")
        sb.Append(", @CharacteristicValue")
        sb.Append(", @FromDate")
        sb.Append(", @ToDate")
        sb.Append(", @DeletedDate")
        sb.Append(", @UniqueParentId")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostCharacteristic] WHERE OperationalCostCharacteristicId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' The WHERE clause matches both the id and the timestamp this instance loaded, so if another
    ''' user saved first no row changes and SaveRecord reports a concurrency error. The trailing
    ''' SELECT returns the new timestamp for the next save.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sb = New StringBuilder
        sb.Append("UPDATE [dbo].[OperationalCostCharacteristic] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE OperationalCostCharacteristicId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostCharacteristic] WHERE OperationalCostCharacteristicId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId comes from OldId, the id the record was loaded or last saved under, not from the
        ' current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)


        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per writable column; the identity and CreatedDateTime are not
    ''' written, and the timestamp travels separately for the concurrency test.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        Dim parm As System.Data.SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CharacteristicTypeId)
        myDb.AddInParameter(myDbCommand, "CharacteristicParentId", DbType.Int32, CharacteristicParentId)
        myDb.AddInParameter(myDbCommand, "CharacteristicValue", DbType.String, CharacteristicValue)
        myDb.AddInParameter(myDbCommand, "FromDate", DbType.DateTime, FromDate)
        myDb.AddInParameter(myDbCommand, "ToDate", DbType.DateTime, ToDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "UniqueParentId", DbType.Int32, UniqueParentId)

        ' Concurrency control.
        parm = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp yet, so the parameter is output only; an update sends the
        ' loaded timestamp for the WHERE test and receives the new one back through the same
        ' parameter.
        If bIsInsert Then
            parm.Direction = ParameterDirection.Output
        Else
            parm.Direction = ParameterDirection.InputOutput
            parm.Value = ConcurTimeStamp
        End If

        ' Get identity for an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Adds database-backed errors to the list ValidateRecord produced: a duplicate check on type,
    ''' parent and UniqueParentId, then the concurrency check.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not (SkipDbUniquesness And IsNew) Then
            'CheckRecordExists logic Code
            Dim currentFilterArguments As OperationalCostCharacteristic.FilterArguments = New OperationalCostCharacteristic.FilterArguments()
            ' A row counts as a duplicate when it has the same CharacteristicTypeId,
            ' CharacteristicParentId and UniqueParentId but a different id. For a new record with
            ' type 5, parent 3 and cost 12, the id is 0, so every matching row counts; on update,
            ' the "<>" operator excludes the row itself.
            currentFilterArguments.CharacteristicTypeId("=") = CharacteristicTypeId
            currentFilterArguments.CharacteristicParentId("=") = CharacteristicParentId
            currentFilterArguments.UniqueParentId("=") = UniqueParentId
            currentFilterArguments.Id("<>") = CInt(ID)

            Dim count As Integer
            Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, currentFilterArguments, "SELECT COUNT(OperationalCostCharacteristicId) AS Tally FROM [dbo].[OperationalCostCharacteristic] ")
                count = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, command, 0)
            End Using

            If count > 0 Then
                errors.Add(New ValidateRecordResult("OperationalCostCharacteristicId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs for new and existing records alike, even when the uniqueness check was skipped.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' Asks the base overload whether the stored row found by OldId still carries the timestamp
    ''' this instance holds.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim aFilterArguments As OperationalCostCharacteristic.FilterArguments
        aFilterArguments = New OperationalCostCharacteristic.FilterArguments
        With aFilterArguments
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(aFilterArguments)

    End Function

#End Region

#Region "Record Deletion"

    ''' <summary>
    ''' The 0 check uses Equals on the boxed value, so only an Integer 0 is rejected here. The
    ''' thin and WebApi paths delegate to the data provider and broadcast value. The rich-client
    ''' path loads the record into this instance, replacing its
    ''' current row.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where OperationalCostCharacteristicId has not been specified."))
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Dim mrResult As New MethodResult
                mrResult.Result = If(mSysArgs.DalvaVanProvider.DeleteRecord(Me,
                                                                           value,
                                                                           ignoreWarnings,
                                                                           EnforceDelete,
                                                                           mrResult.ErrorMessage),
                                        IMethodResult.MethodResultStatus.OK, IMethodResult.MethodResultStatus.CommunicationError)
                ' The event is broadcast only after the provider confirms the delete, and only
                ' when broadCastEvents is set.
                If mrResult.Result = IMethodResult.MethodResultStatus.OK AndAlso broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                End If
                Return mrResult
        End Select

        Try

            ' Loading the record first gives DeletedDate, CharacteristicParentId and
            ' UniqueParentId their stored values, which the soft-delete test and RecalculateCosts
            ' then use.
            Dim mr As IMethodResult = OpenRecord(value)
            ' A record whose DeletedDate is already before the server date is treated as gone, and
            ' the call returns OK without deleting the row unless EnforceDelete is set. The OK
            ' test comes first, so a failed open falls through and its error is returned below.
            If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If
            ' Passes True for ignoreWarnings, so on this path only an error from DeleteRecordOK
            ' stops the delete; the caller's ignoreWarnings goes to DeleteChildren instead.
            mr = DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If

            ' Children are handled before the row itself, so a failure there leaves the row in
            ' place.
            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If

            Dim filterArgs As OperationalCostCharacteristic.FilterArguments
            filterArgs = New OperationalCostCharacteristic.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            ' The DELETE is built from a filter on the id alone, after ClearFilterParameters, and
            ' runs on the shared transaction.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Audit, cost recalculation and broadcast follow the delete in that order;
            ' RecalculateCosts reads the parent and cost ids from the row OpenRecord loaded.
            RecordIsDeleted = True

            DeleteRecordAudit()

            RecalculateCosts()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' SQL Server error 547, a constraint conflict, is turned into the framework's
            ' foreign-key message; any other exception is wrapped in a generic delete error rather
            ' than thrown.
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Operational Cost Characteristic' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Pre-delete check; thin and WebApi clients get the provider's verdict along with its error
    ''' and warning messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim mrResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                mrResult.Result = If(mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                                                                             value,
                                                                             mrResult.ErrorMessage,
                                                                             mrResult.WarningMessage,
                                                                             ignoreWarnings),
                                        IMethodResult.MethodResultStatus.OK, IMethodResult.MethodResultStatus.Failed)
                Return mrResult
        End Select

        Dim classDisplayName As String = ClassNameAsWords

        ' Local gates run in order: an error message stops the delete, ignoreWarnings then returns
        ' OK, and otherwise a warning message is returned for the caller to confirm. No check in
        ' this class fills either message before these gates.
        If Len(mrResult.ErrorMessage) > 0 Then
            Return mrResult
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        If Len(mrResult.WarningMessage) > 0 Then
            Return mrResult
        End If

        mrResult.Result = IMethodResult.MethodResultStatus.OK

        Return mrResult

    End Function

    ''' <summary>
    ''' Hands the ids to the base routine together with a new instance created from mSysArgs alone,
    ''' without this instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New OperationalCostCharacteristic(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


    ''' <summary>
    ''' Deletes through a filter carrying only what the FilterArguments constructor adds, without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As OperationalCostCharacteristic.FilterArguments
        filterArgs = New OperationalCostCharacteristic.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' There are no child records to remove, so this returns OK; DeleteRecord still calls it
    ''' between the checks and the row delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Operational Cost Characteristic", ex)
        End Try

    End Function

#End Region

#Region "Non Audit Deletion by Filter Arguments"

    ''' <summary>
    ''' Starts each key-based delete from a fresh filter; with EnforceDelete set, the parameters the
    ''' constructor added, including the deleted-date one, are cleared first so the delete is not
    ''' limited by them.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As OperationalCostCharacteristic.FilterArguments
        Dim filterArgs As OperationalCostCharacteristic.FilterArguments
        filterArgs = New OperationalCostCharacteristic.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every row of the given type through the base filter delete, passing the broadcast
    ''' and warning flags on; the parent-keyed variant below works the same way.
    ''' </summary>
    Public Function DeleteRecordsByCharacteristicTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OperationalCostCharacteristic.FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.CharacteristicTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCharacteristicParentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OperationalCostCharacteristic.FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.CharacteristicParentId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate Functions"

    ''' <summary>
    ''' Restores a soft-deleted record through a separate instance, so this instance's row is
    ''' untouched, then passes a cutoff one minute before the old deletion time: a record deleted at
    ''' 10:30 passes 10:29 to ReActivateChildRecords. Open or save failures throw
    ''' InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        Dim deletedDate As DateTime

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub


        Dim objOperationalCostCharacteristic As OperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
        Dim mrResult As IMethodResult

        mrResult = objOperationalCostCharacteristic.OpenRecord(value)
        If mrResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(mrResult.ErrorMessage)
        End If
        deletedDate = objOperationalCostCharacteristic.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save.
        objOperationalCostCharacteristic.DeletedDate = Constants.EmptyDateValue
        mrResult = objOperationalCostCharacteristic.SaveRecord()
        If mrResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(mrResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, deletedDate)

    End Sub

    ''' <summary>
    ''' There are no child records to reactivate below this record.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region "List Functions"


    ''' <summary>
    ''' Loads full business objects matching the filter: one SELECT of all columns, then each row
    ''' wrapped in a new instance sharing sysArgs and the transaction, in database order since no
    ''' ORDER BY is given.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of OperationalCostCharacteristic)

        Dim aList As List(Of OperationalCostCharacteristic) = New List(Of OperationalCostCharacteristic)
        Dim objOperationalCostCharacteristic As OperationalCostCharacteristic
        Dim datTable As DataTable
        Dim fieldList As String
        fieldList = FieldNames.OperationalCostCharacteristicId & ", " & DISPLAY_FIELDNAME & ", " &
                        FieldNames.CharacteristicParentId & ", " &
                        FieldNames.CharacteristicValue & ", " &
                        FieldNames.FromDate & ", " &
                        FieldNames.ToDate & ", " &
                        FieldNames.DeletedDate & ", " &
                        FieldNames.CreatedDateTime & ", " &
                        FieldNames.ConcurTimeStamp & ", " &
                        FieldNames.UniqueParentId & ""

        Dim selectStatement As String = "SELECT " & " " & fieldList &
                                            " FROM " & TABLE_NAME

        Dim orderByStatement As String = String.Empty

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, orderByStatement)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objOperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
            objOperationalCostCharacteristic.OpenRecordByDataRow(datRow)
            aList.Add(objOperationalCostCharacteristic)
        Next

        Return aList

    End Function

    ''' <summary>
    ''' Same load as ListByFilterArguments, returned as an IQueryable over an in-memory array, so
    ''' further LINQ runs on the client after every matching row has been read.
    ''' </summary>
    Private Function OperationalCostCharacteristics(ByVal filterArgs As IFilterArguments) As IQueryable(Of OperationalCostCharacteristic)
        Dim aList As List(Of OperationalCostCharacteristic) = New List(Of OperationalCostCharacteristic)
        Dim objOperationalCostCharacteristic As OperationalCostCharacteristic
        Dim datTable As DataTable
        Dim fieldList As String
        fieldList = FieldNames.OperationalCostCharacteristicId & ", " & DISPLAY_FIELDNAME & ", " &
                        FieldNames.CharacteristicParentId & ", " &
                        FieldNames.CharacteristicValue & ", " &
                        FieldNames.FromDate & ", " &
                        FieldNames.ToDate & ", " &
                        FieldNames.DeletedDate & ", " &
                        FieldNames.CreatedDateTime & ", " &
                        FieldNames.ConcurTimeStamp & ", " &
                        FieldNames.UniqueParentId & ""

        Dim selectStatement As String = "SELECT " & " " & fieldList &
                                            " FROM " & TABLE_NAME

        Dim orderByStatement As String = String.Empty

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, orderByStatement)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objOperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
            objOperationalCostCharacteristic.OpenRecordByDataRow(datRow)
            aList.Add(objOperationalCostCharacteristic)
        Next

        Return aList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Unfiltered apart from the defaults a new FilterArguments applies.
    ''' </summary>
    Public Function OperationalCostCharacteristics() As IQueryable(Of OperationalCostCharacteristic)

        Return OperationalCostCharacteristics(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New OperationalCostCharacteristic.FilterArguments)

    End Function

    ''' <summary>
    ''' Thin and WebApi clients receive the provider's table. Rich clients only support an empty
    ''' OptionalStringArgument; any other value throws NotImplementedException before a query is
    ''' built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectStatement As String
        Dim orderByStatement As String
        Dim groupByStatement As String
        Dim whereStatement As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectStatement = LIST_SQL
                orderByStatement = LIST_SQL_ORDER_BY
                groupByStatement = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the filter's parameters and is combined with the select, order
        ' and group parts into one command.
        whereStatement = CreateWhereFromArrayList(filterArgs)
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, whereStatement, orderByStatement, groupByStatement)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Combo rows show the type's description; the LEFT OUTER JOIN keeps rows whose type has no
    ''' match, with a null description, and the list is sorted by that description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim selectStatement As String
        Dim orderByStatement As String
        Dim groupByStatement As String
        Dim whereStatement As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByStatement = ""
                orderByStatement = ""
                selectStatement = "SELECT  [dbo].[OperationalCostCharacteristic].OperationalCostCharacteristicId As [ID], " &
                    "[dbo].[CharacteristicType].CharacteristicTypeDescription AS [Characteristic Type] " &
                    "FROM [dbo].[OperationalCostCharacteristic] " &
                    " LEFT OUTER JOIN [dbo].[CharacteristicType] ON [dbo].[OperationalCostCharacteristic].CharacteristicTypeId = [dbo].[CharacteristicType].CharacteristicTypeId"
                orderByStatement = " ORDER BY dbo.CharacteristicType.CharacteristicTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereStatement = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectStatement, whereStatement, orderByStatement, groupByStatement)

    End Function


    ''' <summary>
    ''' Tests a row for uniqueness within an in-memory DataTable on the mapped field names, with no
    ''' database query.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, row As DataRow) As Boolean

        Dim mappedFieldNames() As String = New String() {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)

    End Function

    ''' <summary>
    ''' Passes an empty order-by string, so this overload returns rows in database order.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim fieldList As String = String.Empty
        Return FetchList(filterArgs, fieldList)

    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced with a new one, so the default parameters still apply.
        If filterArgs Is Nothing Then
            filterArgs = New OperationalCostCharacteristic.FilterArguments
        End If
        Dim selectStatement As String
        Dim groupByStatement As String
        Dim whereStatement As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByStatement = ""
                ' Grid query: the INNER JOINs drop rows whose type or parent is missing,
                ' fnGetCharacteristicValueDescription turns the stored value into readable codes,
                ' and the boundary dates written in the CASE expressions are shown as NULL so an
                ' open-ended range displays blank.
                selectStatement = "SELECT [dbo].[OperationalCostCharacteristic].OperationalCostCharacteristicId AS [ID], " &
                    "[dbo].[CharacteristicType].CharacteristicTypeId, " &
                    "[dbo].[CharacteristicType].CharacteristicTypeDescription AS [Characteristic Type], " &
                    "dbo.CharacteristicParent.CharacteristicParentId, " &
                    "dbo.CharacteristicParent.CharacteristicParentDescription AS [Characteristic Parent], " &
                    "[dbo].fnGetCharacteristicValueDescription([CharacteristicType].CharacteristicTypeId, CharacteristicValue) AS [Characteristic Code(s)], " &
                    "CASE FromDate WHEN '1900-01-01' THEN NULL ELSE FromDate END AS [From Date], " &
                    "CASE ToDate WHEN '2099-12-31' THEN NULL ELSE ToDate END AS [To Date], " &
                    "[dbo].[OperationalCostCharacteristic].DeletedDate AS [Deleted Date], " &
                    "[dbo].[OperationalCostCharacteristic].ConcurTimeStamp AS [Concur Time Stamp], " &
                    "[dbo].[OperationalCostCharacteristic].UniqueParentId AS [Unique Parent] " &
                    "FROM [dbo].[OperationalCostCharacteristic] " &
                    " INNER JOIN dbo.[CharacteristicType] ON [dbo].[OperationalCostCharacteristic].[CharacteristicTypeId] = dbo.[CharacteristicType].[CharacteristicTypeId]" &
                    " INNER JOIN dbo.CharacteristicParent ON [dbo].[OperationalCostCharacteristic].[CharacteristicParentId] = dbo.CharacteristicParent.[CharacteristicParentId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereStatement = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectStatement, whereStatement, orderBySql, groupByStatement)


    End Function

#End Region

#Region "Fetch Functions"

    ''' <summary>
    ''' Thin and WebApi clients forward the request; rich clients have no named fetches here, so any
    ''' fetchName throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

        End Select
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function

#End Region

#Region "Perform Generic Operation"

    ''' <summary>
    ''' Thin and WebApi clients forward the call; otherwise no method names are handled, so errmsg
    ''' names the method and type and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: forwarded for thin and WebApi clients, otherwise an
    ''' error message and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

#End Region

#Region "List Functions as Collections"

    ''' <summary>
    ''' Passes Nothing as the filter, so no default FilterArguments is created, unlike
    ''' OperationalCostCharacteristics().
    ''' </summary>
    Public Function ListAsOperationalCostCharacteristics() As List(Of OperationalCostCharacteristic)

        Return ListAsOperationalCostCharacteristics(Nothing)

    End Function

    ''' <summary>
    ''' Same row-to-object loading as ListByFilterArguments, used by the key-based list helpers
    ''' below.
    ''' </summary>
    Private Function ListAsOperationalCostCharacteristics(ByVal filterArgs As IFilterArguments) As List(Of OperationalCostCharacteristic)

        Dim aList As List(Of OperationalCostCharacteristic)
        Dim objOperationalCostCharacteristic As OperationalCostCharacteristic
        Dim datTable As DataTable
        Dim fieldList As String
        Dim selectStatement As String
        Dim orderByStatement As String

        aList = New List(Of OperationalCostCharacteristic)
        fieldList = FieldNames.OperationalCostCharacteristicId & ", " & DISPLAY_FIELDNAME & ", " &
                        FieldNames.CharacteristicParentId & ", " &
                        FieldNames.CharacteristicValue & ", " &
                        FieldNames.FromDate & ", " &
                        FieldNames.ToDate & ", " &
                        FieldNames.DeletedDate & ", " &
                        FieldNames.CreatedDateTime & ", " &
                        FieldNames.ConcurTimeStamp & ", " &
                        FieldNames.UniqueParentId & ""

        selectStatement = "SELECT " & " " & fieldList &
                                            " FROM " & TABLE_NAME

        orderByStatement = String.Empty
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, orderByStatement)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objOperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
            objOperationalCostCharacteristic.OpenRecordByDataRow(datRow)
            aList.Add(objOperationalCostCharacteristic)
        Next

        Return aList

    End Function

    ''' <summary>
    ''' Fetches only the requested columns through the base FetchListWithProperties and wraps each
    ''' row in a new instance sharing sysArgs and the transaction.
    ''' </summary>
    Public Function ListAsOperationalCostCharacteristicsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of OperationalCostCharacteristic)

        Dim aList As List(Of OperationalCostCharacteristic) = New List(Of OperationalCostCharacteristic)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim datRow As DataRow
        Dim objOperationalCostCharacteristic As OperationalCostCharacteristic

        For Each datRow In datTable.Rows
            objOperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
            objOperationalCostCharacteristic.OpenRecordByDataRow(datRow)
            aList.Add(objOperationalCostCharacteristic)
        Next
        Return aList

    End Function

#End Region

#Region "Alternate Key Functions - Many to One Relationships"

#Region "List Functions"

    ''' <summary>
    ''' Each key-based helper combines the key with DeletedDate("&gt;=") set to the given date, so
    ''' rows deleted before that date are excluded, then reuses the general loader of its kind.
    ''' </summary>
    Public Function OperationalCostCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId = value
        Return OperationalCostCharacteristics(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter handed to ListAsDataTable, so thin and WebApi clients still go through the
    ''' provider.
    ''' </summary>
    Public Function ListAsDataTableByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId = value
        Return ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter through the private loader, returned as a List of business objects.
    ''' </summary>
    Public Function ListAsOperationalCostCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId = value
        Return ListAsOperationalCostCharacteristics(filterArgs)

    End Function

#End Region

#Region "FetchListForComboControl Functions"

    ''' <summary>
    ''' Same filter through the combo query, sorted by type description.
    ''' </summary>
    Public Function FetchListForComboControlByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#End Region

#Region "Alternate Key Functions - One to Many Relationships"
#Region "List Functions"

    ''' <summary>
    ''' Same pattern keyed on CharacteristicParentId, returned as an in-memory IQueryable.
    ''' </summary>
    Public Function OperationalCostCharacteristicsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId = value
        Return OperationalCostCharacteristics(filterArgs)

    End Function

    ''' <summary>
    ''' Parent-keyed filter handed to ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId = value
        Return ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Parent-keyed filter through the private loader.
    ''' </summary>
    Public Function ListAsOperationalCostCharacteristicsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId = value
        Return ListAsOperationalCostCharacteristics(filterArgs)

    End Function

#End Region

#Region "FetchListForComboControl Functions"

    ''' <summary>
    ''' Parent-keyed filter through the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#End Region

#Region "Alternate Key Functions - Non Relationship Types"

#Region "List Functions"

    ''' <summary>
    ''' Filters on DeletedDate alone, keeping rows whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function OperationalCostCharacteristicsByDeletedDate(ByVal value As DateTime) As IQueryable(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OperationalCostCharacteristics(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsOperationalCostCharacteristicsByDeletedDate(ByVal value As DateTime) As List(Of OperationalCostCharacteristic)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOperationalCostCharacteristics(filterArgs)

    End Function

#End Region

#Region "FetchListForComboControl Functions"

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "RecordCount Functions"

    ''' <summary>
    ''' Counts instead of loading, using the same type and deleted-date filter as the list helpers.
    ''' </summary>
    Public Function RecordCountByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicTypeId = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#End Region

#End Region

#Region "Standard Class Boilerplate Code"

    ''' <summary>
    ''' Constructors choose which of sysArgs and transaction reach the base; related-record and list
    ''' instances created in this class pass both so they work inside the same transaction.
    ''' </summary>
    Public Sub New()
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

    ''' <summary>
    ''' Sets the readable class name used in messages and marks the class as keeping a DeletedDate
    ''' for soft deletion.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' The select used when opening a record, taken from FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))


            ' Creates a row first if none exists, then copies the dictionary in; OldId takes the
            ' loaded id so a later update targets it, the record counts as new only when that id
            ' is 0, and RecordIsDeleted is derived from DeletedDate. A dictionary with id 42 gives
            ' OldId 42 and an update on save.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.OperationalCostCharacteristicId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
        Get
            Return DataRowToRecordData(mDataRow)


        End Get
    End Property

    ''' <summary>
    ''' Defines the in-memory row: integer keys default to 0, CharacteristicValue to an empty string
    ''' and the three dates to EmptyDateValue. CreatedDateTime has no default, which is why AddNew
    ''' sets it and its getter tolerates DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Dim datColumn As System.Data.DataColumn
        Dim datTable As System.Data.DataTable

        mDataTable = New DataTable
        datTable = mDataTable

        datColumn = New DataColumn(FieldNames.OperationalCostCharacteristicId, GetType(Integer))
        datColumn.DefaultValue = 0
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.CharacteristicTypeId, GetType(Integer))
        datColumn.DefaultValue = 0
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.CharacteristicParentId, GetType(Integer))
        datColumn.DefaultValue = 0
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.CharacteristicValue, GetType(String))
        datColumn.DefaultValue = ""
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.FromDate, GetType(DateTime))
        datColumn.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.ToDate, GetType(DateTime))
        datColumn.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
        datColumn.DefaultValue = Constants.EmptyDateValue
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
        datColumn.DefaultValue = Nothing
        datTable.Columns.Add(datColumn)
        datColumn = New DataColumn(FieldNames.UniqueParentId, GetType(Integer))
        datColumn.DefaultValue = 0
        datTable.Columns.Add(datColumn)

    End Sub

#End Region

    ''' <summary>
    ''' Copies every row under one parent and old cost to a new cost: with three rows for cost 10
    ''' and a new cost of 20, three new rows with UniqueParentId 20 are inserted.
    ''' </summary>
    Public Function CopyCharacteristics(ByVal characteristicParentId As Integer, ByVal oldCostId As Integer, ByVal newCostId As Integer) As IMethodResult

        Try
            Dim filterArgs As New FilterArguments
            filterArgs.CharacteristicParentId = characteristicParentId
            filterArgs.UniqueParentId = oldCostId

            ' Reads all columns for the matching rows through the base FetchListWithProperties,
            ' with the default filter parameters still in place.
            Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, FieldNames.ToArray), DataTable)
            ' One instance is reused; AddNew gives it a fresh row each time, so every copy is
            ' inserted rather than updating the previous copy.
            Dim objOperationalCostCharacteristic As New OperationalCostCharacteristic(mSysArgs, mDbTransaction)

            For Each datRow As DataRow In datTable.Rows
                ' The id, CreatedDateTime and ConcurTimeStamp are not copied, so each copy gets
                ' its own identity, the creation time set by AddNew and a new timestamp.
                Dim excludedFields As String() = {FieldNames.OperationalCostCharacteristicId, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
                With objOperationalCostCharacteristic
                    .AddNew()
                    .PopulatePropertiesFromDataRow(datRow, excludedFields)
                    .UniqueParentId = newCostId
                    ' ThrowIfError turns a failed save into MethodResultException, caught below to
                    ' return that result; copies saved before the failure remain.
                    .SaveRecord().ThrowIfError()
                End With
            Next

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    ''' <summary>
    ''' Saves this record and, when broadCastEvents is set, broadcasts NewRecord or UpdateRecord.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim action As IObjectEvents.zalbeRexAction
        Dim mrResult As IMethodResult = New MethodResult

        ' The action is fixed before saving, since mbIsNew is cleared once the write succeeds.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecord
        Else
            action = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Thin, ISystemArguments.ClientTypeIndex.WebApi
                Dim thinResult As New MethodResult
                ' Thin and WebApi clients send the record to the provider; only a successful reply
                ' is broadcast, and a failure is reported as CommunicationError.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, thinResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    thinResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    thinResult.Result = IMethodResult.MethodResultStatus.CommunicationError
                End If
                Return thinResult
        End Select

        ' ReOpenRequired is cleared here and set again only when the write affects no row.
        ReOpenRequired = False
        errors = ValidateRecord()
        ' All validation errors are gathered first and returned together; nothing is written if
        ' any exist.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A valid record with no changes returns OK without touching the database, audit or
        ' notification.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the UPDATE's timestamp test failed: the caller gets
            ' ConcurrencyError, and ReOpenRequired tells it to reload.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' After an insert the new identity from ReturnId goes into the row; the timestamp is
            ' refreshed after both insert and update so the next update matches.
            If mbIsNew Then
                mDataRow(FieldNames.OperationalCostCharacteristicId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' Audit runs before AcceptChanges, while the row still holds its pending changes, and
            ' cost recalculation runs after the row is committed in memory.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()

            RecalculateCosts()

            If broadCastEvents Then
                Broadcast(action, ID)
            End If

            ' OldId takes the saved id so the next update's WHERE clause targets this row.
            OldId = ID
            mbIsNew = False
            mrResult.Result = IMethodResult.MethodResultStatus.OK

        Catch ex As Exception
            ' Any exception from building, running or following up the command is wrapped in a
            ' MethodResult rather than thrown.
            mrResult = New MethodResult("Error Saving Operational Cost Characteristic", ex)
        End Try

        Return mrResult

    End Function

    ''' <summary>
    ''' Checks fields in memory: type, parent and UniqueParentId must be non-zero. Date-filter types
    ''' need both dates set and ToDate not before FromDate, while other types need a non-empty
    ''' CharacteristicValue. A date-filter type with ToDate a day before FromDate gets one To Date
    ''' ordering error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If CharacteristicTypeId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Characteristic Type must be specified."))
        End If
        If CharacteristicParentId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicParentId, "Characteristic Parent must be specified."))
        End If

        ' Reading CharacteristicType may open that record from the database, and throws if it
        ' cannot be opened.
        If CharacteristicType.IsDateFilter Then
            If FromDate = Constants.EmptyDateValue Then
                errors.Add(New ValidateRecordResult(FieldNames.FromDate, "From Date must be specified."))
            End If
            If ToDate = Constants.EmptyDateValue Then
                errors.Add(New ValidateRecordResult(FieldNames.ToDate, "To Date must be specified."))
            End If
            If ToDate < FromDate Then
                errors.Add(New ValidateRecordResult(FieldNames.ToDate, "To Date must be after From Date"))
            End If
        ElseIf String.IsNullOrEmpty(CharacteristicValue) Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicValue, "Characteristic Value must be specified."))
        End If

        If UniqueParentId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.UniqueParentId, "Unique Parent must be specified."))
        End If

        Return errors

    End Function

#Region "FilterArguments Class"
    ''' <summary>
    ''' Filter parameters for queries on this table; each property reads or sets one column's
    ''' parameter with an optional comparison operator such as "=", "&gt;=" or "&lt;&gt;", and
    ''' getters return the stated default when the parameter is not set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter, which the list,
            ' count and delete helpers rely on unless it is cleared.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        ''' <summary>
        ''' Sets a list of ids on the UniqueParentId column, the same column the single-value
        ''' UniqueParentId property uses.
        ''' </summary>
        Public Property UniqueParentIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.UniqueParentId, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.UniqueParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property



        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostCharacteristicId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OperationalCostCharacteristicId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CharacteristicTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, OperationalCostCharacteristic.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, OperationalCostCharacteristic.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CharacteristicParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CharacteristicParentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CharacteristicValue(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CharacteristicValue, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CharacteristicValue, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property FromDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.FromDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.FromDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ' DateRangeSet
        Public Sub FromDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from-to range on the column instead of a single comparison; the other
            ' RangeSet methods below do the same for their columns.
            SetDateRange(TABLE_NAME, FieldNames.FromDate, fromDate, toDate)
        End Sub

        Public Property ToDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ToDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ToDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ' DateRangeSet
        Public Sub ToDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ToDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ' DateRangeSet
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ' DateRangeSet
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent together with Id to test whether the stored row still carries
        ''' the loaded timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Property UniqueParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.UniqueParentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.UniqueParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Column-name constants shared by the SQL text, the DataRow and the filters; Id and
    ''' OperationalCostCharacteristicId hold the same name.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "OperationalCostCharacteristicId"
        Public Const OperationalCostCharacteristicId As String = "OperationalCostCharacteristicId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const CharacteristicValue As String = "CharacteristicValue"
        Public Const FromDate As String = "FromDate"
        Public Const ToDate As String = "ToDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UniqueParentId As String = "UniqueParentId"


        ''' <summary>
        ''' Column order matches ToArray and mDataTableInit; adding a column means changing all
        ''' three, along with the insert text, the save parameters and the list field lists.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " " &
                                                       "OperationalCostCharacteristicId, CharacteristicTypeId, CharacteristicParentId, CharacteristicValue, FromDate, " &
              "ToDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, UniqueParentId" &
          " FROM " & TABLE_NAME


        ''' <summary>
        ''' Returns a new array on each call, so callers may change it freely.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                OperationalCostCharacteristicId,
                CharacteristicTypeId,
                CharacteristicParentId,
                CharacteristicValue,
                FromDate,
                ToDate,
                DeletedDate,
                CreatedDateTime,
        ConcurTimeStamp,
        UniqueParentId}
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Raises CostCharacteristicSavedNotification on the same transaction with the record's parent
    ''' and cost ids, so handlers act inside that transaction; SaveRecord and DeleteRecord discard
    ''' its result, so a failed notification does not change their outcome.
    ''' </summary>
    Private Function RecalculateCosts() As IMethodResult

        Dim NotifyCostCharacteristicSaved As New CostCharacteristicSavedNotification With {
            .SysArgs = SysArgs,
            .DbTrans = MyBase.DbTransaction,
            .CharacteristicParentId = CharacteristicParentId,
            .UniqueParentId = UniqueParentId
            }

        Return mSysArgs.ObjectEvents.SendNotification(NotifyCostCharacteristicSaved)

    End Function

End Class
