' Maps one row of the InwardsReceiptPack table onto a DataRow held in mDataRow and provides
' loading, saving, deletion, listing and bulk operations for it. The row links a pack to a pallet,
' an inwards receipt, a facility and a product issue line. For the Client and CustomiseAppServer
' client types, most operations are handed to mSysArgs.DalvaVanProvider. For other client types,
' the class builds parameterised SQL itself and runs it in mDbTransaction. Updates match on both
' OldId and the ConcurTimeStamp column, and each successful save refreshes the timestamp and sets
' OldId to the saved key. The nested FilterArguments type carries typed column filters that are
' passed through CreateWhereFromArrayList to build each query's where text, and FieldNames lists
' the nine columns in table order.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one InwardsReceiptPack row. Each scalar property reads or writes a column of
''' mDataRow, and each navigation property loads the related object for the current foreign key on
''' demand. It also implements IBulkTransactionClass through LookupFields,
''' GetDataTableForBulkInsert, BulkUpdate, BroadcastClass and LookupField.
''' </summary>
<DataContract()> _
Public Class InwardsReceiptPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region " Class Interface "

    ''' <summary>
    ''' Column name for the pack key. It is reused as the DataRow column, the insert column and
    ''' parameter name, the FilterArguments column, and the Find and Display member, so changing it
    ''' changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackId"
    Public Const ClassNameToText As String = "Inwards Receipt Pack"
    ''' <summary>
    ''' Schema-qualified table name. FilterArguments passes it with every column to SetFilter and
    ''' GetFilterValue, and the RadPropertyKey attributes and the TableName property use the same
    ''' text.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[InwardsReceiptPack]"
    'Used for singleobject in collections.
    Private _pack As Pack
    Private _pallet As Pallet
    Private _inwardsReceipt As InwardsReceipt
    Private _facility As Facility
    Private _productIssueLine As ProductIssueLine

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message recorded against the ConcurTimeStamp field when ValidateRecordUsingDatabase finds
    ''' the loaded timestamp is no longer current.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

    ''' <summary>
    ''' Returns the nested FilterArguments type, so base-class code that asks for filter arguments
    ''' gets the typed properties and the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's member name to its column name for filter expressions. ID becomes
    ''' InwardsReceiptPackId and the eight other listed names map to themselves. Any other member,
    ''' such as Pack or UniqueDescription, throws NotSupportedException, so a new filterable
    ''' property needs its own case here.
    ''' </summary>
    Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As System.String
        Select Case m.Name
            Case "ID"
                Return "InwardsReceiptPackId"
            Case "PackId"
                Return "PackId"
            Case "PalletId"
                Return "PalletId"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "FacilityId"
                Return "FacilityId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ProductIssueLineId"
                Return "ProductIssueLineId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Same as OldId
    ''' </summary>
    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    Public ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Returns PackId and InwardsReceiptId, both Int32. These are the same two columns that
    ''' GetDataTableForBulkInsert places directly after InwardsReceiptPackId and that
    ''' LIST_SQL_BULK_INSERT selects alongside the key, so the three must change together.
    ''' </summary>
    Public Function LookupFields() As System.Collections.Generic.Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim lookups As New Generic.Dictionary(Of String, DbType)
        lookups.Add("PackId", DbType.Int32)
        lookups.Add("InwardsReceiptId", DbType.Int32)
        Return lookups
    End Function

    ''' <summary>
    ''' Must provide a DataTable with a schema matching the bulk insert table and setup the columns as follows: Any auto generated Id column MUST be present first followed by the columns present in the LookupFields and the other columns for insertion.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As System.Data.DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        ' Clone copies the schema only, with no rows, so the column order follows mDataTableInit
        ' with InwardsReceiptPackId first, except that InwardsReceiptId is moved after PackId so the
        ' LookupFields follow the id. The two database-assigned columns are removed because
        ' the insert never supplies them.
        Dim bulkInsert As DataTable = Me.CreateDataRow.Table.Clone()
        ' CreatedDateTime and ConcurTimeStamp are dropped, which also matches
        ' CreateInsertDbCommand, whose column list omits both.
        bulkInsert.Columns.Remove("ConcurTimeStamp")
        bulkInsert.Columns.Remove("CreatedDateTime")
        ' Ordinal 2 is the third position. The seven remaining columns start as
        ' InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate,
        ' ProductIssueLineId; after the move they are InwardsReceiptPackId, PackId,
        ' InwardsReceiptId, PalletId, FacilityId, DeletedDate, ProductIssueLineId.
        bulkInsert.Columns("InwardsReceiptId").SetOrdinal(2)
        Return bulkInsert
    End Function

    ''' <summary>
    ''' Updates values accorsing to the parameters. Example updateParameters.Add(GetPropertysFieldName(Function(x) x.PaymentTerms), "Test").
    ''' </summary>
    Function BulkUpdate(ByVal updateParameters As Dictionary(Of String, Object), ByVal args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        ' Every exception, including the ArgumentException for an unknown key, is caught below and
        ' returned as a failed MethodResult, so callers must check the result rather than wait for
        ' an exception.
        Try
            Dim parameters = String.Empty
            Dim columnNames As New List(Of String)
            Dim values As New List(Of Object)
            ' Only the nine names from FieldNames.ToArray are accepted. These include
            ' InwardsReceiptPackId, CreatedDateTime and ConcurTimeStamp as well as the editable
            ' columns.
            Dim knownFields As String() = FieldNames.ToArray()
            For Each x In updateParameters
                Dim key As String = x.Key
                ' Keys match case-insensitively, but the canonical spelling from FieldNames goes
                ' into the SQL. The caller's key text therefore never reaches the statement; only
                ' the value is sent, and it goes as a parameter.
                Dim fieldName As String = Array.Find(knownFields, Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If fieldName Is Nothing Then
                    Throw New ArgumentException("Unknown field name '" & key & "'.")
                End If
                ' The parameter index is the number of values collected so far, so names run 0, 1,
                ' 2 in the dictionary's enumeration order. For example, {"palletid": 5,
                ' "FacilityId": Nothing} yields
                ' [PalletId]=@BulkUpdateValue0,[FacilityId]=@BulkUpdateValue1.
                columnNames.Add(String.Format("[{0}]=@BulkUpdateValue{1}", fieldName, values.Count))
                values.Add(x.Value)
            Next
            ' With an empty dictionary the SET list is empty; any error raised from running such a
            ' statement comes back through the Catch below.
            parameters = String.Join(",", columnNames)
            Dim sql As String = "UPDATE InwardsReceiptPack SET " + parameters
            ' The rows changed are chosen only by args. A FilterArguments built with New already
            ' carries the default DeletedDate parameter from its constructor.
            Dim where As String = CreateWhereFromArrayList(args)
            Dim sOrderBy As String = String.Empty
            Dim groupedBy As String = String.Empty
            Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, sql, where, sOrderBy, groupedBy)
                For i As Integer = 0 To values.Count - 1
                    Dim p As DbParameter = cmd.CreateParameter()
                    p.ParameterName = "@BulkUpdateValue" & i.ToString()
                    ' Nothing is sent as DBNull.Value so a column can be set to NULL; in the
                    ' example above, FacilityId is bound to DBNull.
                    p.Value = If(values(i) Is Nothing, CObj(DBNull.Value), values(i))
                    cmd.Parameters.Add(p)
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            ' The count returned by ExecuteNonQuery is not checked, so an update that matched no
            ' rows still reports Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#Region "GenericUIEnabled"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Object Properties and Methods"

#Region "Overrides ToString method"
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

    ''' <summary>
    ''' Returns the PackId number as text, which is also what ToString shows for this object.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim name As New System.Text.StringBuilder
            If name.Length > 0 Then
                name.Append(", ")
            End If
            name.Append(PackId.ToString)
            Return name.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' ValueMember is the key column while FindMember and DisplayMember both name PackId, so a
    ''' bound list shows PackId and yields InwardsReceiptPackId as its value.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InwardsReceiptPackId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    <System.ComponentModel.DisplayName("Pack"), _
     RadPropertyKey(TABLE_NAME, "PackId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPacks"), _
     RadListFilterAttribute(True, 0)> _
    Public Property PackId() As Integer
        Get
            ' The column is converted implicitly to Integer, so a DBNull value in the row throws
            ' InvalidCastException rather than returning 0.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps a Pack in step with PackId on demand. On first use it creates one and calls AddNew.
    ''' After that it compares the cached object's ID with PackId, calls AddNew when PackId is -1,
    ''' and otherwise opens that record. For example, after PackId changes from 5 to 7 the next read
    ''' opens Pack 7, while reading twice with PackId 7 opens it only once.
    ''' </summary>
    Public ReadOnly Property Pack() As Pack
        Get
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If
            With _pack
                If CInt(.ID) <> PackId Then
                    If PackId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a new object. The With block keeps its own reference, so
                            ' .ClassNameAsWords below still reads the object that failed to open.
                            _pack = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pack
        End Get
    End Property

    <System.ComponentModel.DisplayName("Pallet"), _
     RadPropertyKey(TABLE_NAME, "PalletId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLPallets"), _
     RadListFilterAttribute(True, 0)> _
    Public Property PalletId() As Integer
        Get
            Return mDataRow.Item("PalletId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("PalletId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern as Pack, driven by PalletId. The column default of -1 gives a new,
    ''' unsaved Pallet instead of a database read.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache on failure makes the next access retry the open
                            ' with a new Pallet instead of returning the object that failed.
                            _pallet = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <System.ComponentModel.DisplayName("Inwards Receipt"), _
     RadPropertyKey(TABLE_NAME, "InwardsReceiptId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Inwards Receipt is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLInwardsReceipts"), _
     RadListFilterAttribute(True, 0)> _
    Public Property InwardsReceiptId() As Integer
        Get
            Return mDataRow.Item("InwardsReceiptId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("InwardsReceiptId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern as Pack for InwardsReceiptId. A failed open clears the cache and
    ''' throws an ApplicationException carrying the open result's ErrorMessage.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    <System.ComponentModel.DisplayName("Facility"), _
     RadPropertyKey(TABLE_NAME, "FacilityId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys"), _
     RadListFilterAttribute(True, 0)> _
    Public Property FacilityId() As Integer
        Get
            Return mDataRow.Item("FacilityId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("FacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern for FacilityId. The Facility shares mDbTransaction, so it reads
    ''' within the same transaction as this record.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), _
     RadPropertyKey(TABLE_NAME, "DeletedDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' DateTime Nothing is DateTime.MinValue, so passing Nothing or MinValue stores
            ' Constants.EmptyDateValue, the value this class treats as not deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows every assignment. Any value other than EmptyDateValue marks
            ' the record deleted, and assigning EmptyDateValue, as ReActivateRecord does, clears
            ' the flag.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), _
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default in mDataTableInit, so a row not created
            ' through AddNew can hold DBNull. That case returns Nothing, which for DateTime is
            ' DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Product Issue Line"), _
     RadPropertyKey(TABLE_NAME, "ProductIssueLineId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Issue Line is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLProductIssueLines"), _
     RadListFilterAttribute(True, 0)> _
    Public Property ProductIssueLineId() As Integer
        Get
            Return mDataRow.Item("ProductIssueLineId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("ProductIssueLineId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern for ProductIssueLineId. ValidateRecord does not check this column, so
    ''' a -1 default can be saved as is, and this property then returns a new, unsaved
    ''' ProductIssueLine.
    ''' </summary>
    Public ReadOnly Property ProductIssueLine() As ProductIssueLine
        Get
            If _productIssueLine Is Nothing Then
                _productIssueLine = New ProductIssueLine(mSysArgs, mDbTransaction)
                _productIssueLine.AddNew()
            End If
            With _productIssueLine
                If CInt(.ID) <> ProductIssueLineId Then
                    If ProductIssueLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductIssueLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productIssueLine = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productIssueLine
        End Get
    End Property

#End Region

#Region "Object Methods"

    ''' <summary>
    ''' Starts a fresh record. The flags are reset, and OldId is set to 0 so no update can target an
    ''' earlier key. A new DataRow replaces the current one, which drops any loaded values.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is stamped with local time in the row only; CreateInsertDbCommand does
        ' not send this column, so the database value is not taken from here.
        mDataRow.Item("CreatedDateTime") = System.DateTime.Now
        ' Writing the column directly, instead of through the DeletedDate property, leaves
        ' RecordIsDeleted as it was set above.
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Only the key is zeroed and the flags reset, so
    ''' the other columns, including ConcurTimeStamp and CreatedDateTime, are kept, and the next
    ''' SaveRecord inserts a new row from them.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("InwardsReceiptPackId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is reported as not existing without a query. Any other value is assigned to the
    ''' Integer Id filter, so it must convert to Integer: a string such as "12" converts, while a
    ''' non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim bRecordExists As Boolean
        If IsDBNull(value) Then
            bRecordExists = False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            bRecordExists = Me.RecordExists(filterArgs)
        End If
        Return bRecordExists
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A separate InwardsReceiptPack is constructed only to take a new row from its mDataTable.
        ' That row carries this class's column defaults and is passed to the base overload with
        ' the names from FieldNames.
        Dim newRow As New InwardsReceiptPack(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, newRow.mDataTable.NewRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As System.String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt maps both Nothing and 0 to 0, so both return InvalidParameters without touching the
        ' database, while DBNull.Value makes CInt throw InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' broadCastEvents controls whether Broadcast runs after a successful save. The event kind is
    ''' SOFT_ADD for a new record and SOFT_EDIT otherwise, and it is fixed before any work is done
    ''' because mbIsNew is reset on success.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim editflag As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            editflag = IObjectEvents.zalbeRexAction.SOFT_ADD
        Else
            editflag = IObjectEvents.zalbeRexAction.SOFT_EDIT
        End If

        ' Client and CustomiseAppServer clients send the save to DalvaVanProvider. Only the other
        ' client types validate and write SQL here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Dim savedResult As New MethodResult
                ' No local validation runs on this path. The provider performs the save, its error
                ' text comes back through savedResult.ErrorMessage, and a False answer becomes
                ' Failed.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, savedResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(editflag, ID)
                    End If
                    savedResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    savedResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return savedResult
            Case Else
                ' Cleared first so that a flag left by an earlier failed save does not carry over;
                ' it is set again only when the statement affects no rows.
                ReOpenRequired = False

                ' Field validation runs before the timestamp check. Both write to one list, and
                ' any entry at all stops the save and returns the list.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' A record with no pending changes returns Success with no statement, audit or
                ' broadcast, so OldId and mbIsNew are left as they were.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    'Save the record
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows means the update's WHERE matched nothing, which happens when the
                    ' row is gone or its ConcurTimeStamp changed after loading. ReOpenRequired
                    ' tells the caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'If no rows affected then we need to reopen the record.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedSave)
                    End If

                    If mbIsNew Then
                        ' ReturnId is filled from SCOPE_IDENTITY in the insert batch, so the row
                        ' takes the key the database assigned.
                        mDataRow("InwardsReceiptPackId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The tested string is a non-empty literal, so the new timestamp from the
                    ' output parameter is stored after every successful save. Keeping it is what
                    ' lets the next update pass the ConcurTimeStamp match.
                    If ("ConcurTimeStamp").Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(editflag)

                    ' AcceptChanges is called after SaveRecordAudit, so the audit runs while the
                    ' row still holds both its original and its changed versions.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(editflag, Me.ID)
                    End If

                    ' OldId becomes the saved key because CreateUpdateDbCommand targets OldId, not
                    ' ID, in its WHERE clause. Without this, the first update after an insert
                    ' would look for key 0.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Exceptions from building or running the statement are returned as a failed
                    ' result. mbIsNew and OldId keep their earlier values, so the same save can be
                    ' attempted again.
                    result = New MethodResult("Error Saving Inwards Receipt Pack", ex)
                End Try

                Return result
        End Select
    End Function

    ''' <summary>
    ''' On the local path, each checked id with no matching row causes AddNew followed by
    ''' SaveRecord(False), and each unchecked id that has a row is deleted with EnforceDelete set.
    ''' The first failing save or delete returns at once, and steps already done are not undone
    ''' here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Dim savedResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, savedResult.ErrorMessage) Then
                    savedResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    savedResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return savedResult
            Case Else
                ' parentId is converted to Integer, so a non-numeric value throws before any row
                ' is touched.
                Dim parentIdValue As Integer = parentId
                'Empty Filter Args Object
                Dim filterArgs As New FilterArguments
                With filterArgs
                    'Examine in value passed parameters
                    'True - Check if record exists and if not Add Records
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim check As Integer = checkedValues(i)
                        ' One FilterArguments object is reused, and clearing it on each pass stops
                        ' the previous id from remaining in the filter.
                        .ClearFilterParameters()
                        .Id = check
                        If RecordExists(filterArgs) = False Then
                            ' Each insert reuses this object, so every AddNew discards the row
                            ' saved on the previous pass.
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    'False - Find record and delete (This may throw relational constraints if items is being used)
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim check As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id = check
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and not reset, so it stays True
                            ' for later deletes made through the same object after this method
                            ' returns.
                            Me.EnforceDelete = True
                            Dim saveResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' The insert or update SQL is chosen from mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew as bIsInsert, so the two agree on that
    ''' path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[InwardsReceiptPack](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", PalletId")
        sql.Append(", InwardsReceiptId")
        sql.Append(", FacilityId")
        sql.Append(", DeletedDate")
        sql.Append(", ProductIssueLineId")
        sql.Append(") VALUES(")
        sql.Append(" @PackId")
        sql.Append(", @PalletId")
        sql.Append(", @InwardsReceiptId")
        sql.Append(", @FacilityId")
        sql.Append(", @DeletedDate")
        sql.Append(", @ProductIssueLineId")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPack] WHERE InwardsReceiptPackId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The WHERE matches both the key in OldId and the loaded timestamp. A row changed after
    ''' loading is therefore not overwritten, and ExecuteNonQuery returns 0. When the match
    ''' succeeds, the trailing SELECT returns the row's new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[InwardsReceiptPack] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE InwardsReceiptPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPack] WHERE InwardsReceiptPackId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is taken from OldId, so changing ID in memory does not change which row is
        ' updated.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' The same six value parameters serve both the insert and the update command.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, PackId)
        myDb.AddInParameter(myDbCommand, "PalletId", System.Data.DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", System.Data.DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "FacilityId", System.Data.DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProductIssueLineId", System.Data.DbType.Int32, ProductIssueLineId)

        ' The cast requires the command to be a SqlCommand. The parameter is output-only for an
        ' insert; for an update it is input-output, carrying the loaded timestamp into the WHERE
        ' clause and returning the new one.
        Dim RecordConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            RecordConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            RecordConcurTimeStamp.Direction = ParameterDirection.InputOutput
            RecordConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands: the insert sets it from SCOPE_IDENTITY and the
        ' update copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Adds at most one entry, the concurrency message, and does so only when the loaded timestamp
    ''' is no longer current.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '****************************************************************************************************************
        'Check whether the record has been modified by another user since it was retrieved.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The tested literal is never empty, so the check always runs. It filters by OldId and the
    ''' loaded ConcurTimeStamp and hands both to the filter-argument overload of IsTimeStampCurrent.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim boResult As Boolean = True
        If ("ConcurTimeStamp").Length = 0 Then
            Return True
        Else
            '****************************************************************************************************************
            'Check whether the record has been modified by another user since it was retrieved.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
                boResult = Me.IsTimeStampCurrent(filterArgs)
            End With
        End If
        Return boResult
    End Function
#Region "Delete Functions"

    ''' <summary>
    ''' On the local path the order is: open the record into this object, skip a record that is
    ''' already deleted, ask DeleteRecordOK, delete children, run the delete command, then audit and
    ''' broadcast. Opening replaces this object's current row with the one being deleted.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Equals on the boxed value is type-sensitive, so only an Integer 0 is rejected here. A
        ' Long 0 or the string "0" passes on, and Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to delete " & Me.ClassNameAsWords & " & record where InwardsReceiptPackId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Dim AppServerResult As New MethodResult
                ' EnforceDelete and ignoreWarnings are forwarded to the provider. The broadcast
                ' uses the value passed in, because no record is opened on this path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, AppServerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.SOFT_DELETE, value)
                    End If
                    AppServerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    AppServerResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return AppServerResult
            Case Else

                Try
                    result = Me.OpenRecord(value)
                    'Check if record has already been deleted
                    If result.Result = result.Result.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) = True And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    'Check if the Inwards Receipt Pack record exists in the database
                    If result.Result <> result.Result.Success Then
                        Return result
                    End If

                    ' True is passed for ignoreWarnings whatever the caller gave, so on this path
                    ' only errors, not warnings, can stop the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> result.Result.Success Then
                        Return result      'Return the Method result
                    End If

                    ' DeleteChildren in this class always returns Success, so this step does not
                    ' stop the delete here.
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> result.Result.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    'Mark record as being deleted
                    RecordIsDeleted = True
                    ' The audit and the deleted flag are set only after the delete command ran
                    ' without an exception.
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.SOFT_DELETE, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as another table still
                    ' referencing this row. It is turned into the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage, and every other
                    ' exception gets a generic message with its own text.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Inwards Receipt Pack' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Starts from InvalidParameters, so any path that does not set Success reports the delete as
    ''' not allowed. On the local path, an error message returns that result, ignoreWarnings True
    ''' returns a fresh Success, a warning message returns InvalidParameters, and otherwise Success
    ''' is set.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                ' A false answer from DalvaVanProvider maps to InvalidParameters, not Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidParameters
                End If
                Return result
            Case Else

                Dim tableNameAsWords As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                Else
                    If ignoreWarnings = True Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(result.WarningMessage) > 0 Then
                            Return result
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Success
                            Return result
                        End If
                    End If
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new InwardsReceiptPack built from mSysArgs alone, without mDbTransaction, as
        ' the object the base overload works with.
        Return DeleteRecordsByIds(New InwardsReceiptPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, which holds only the default DeletedDate parameter from its
    ''' constructor, and deletes without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Inwards Receipt Pack", ex)
        End Try
        Return result
    End Function

#Region "Specific Delete Record Types"
    ''' <summary>
    ''' The FilterArguments constructor adds the default DeletedDate parameter. When EnforceDelete
    ''' is set, ClearFilterParameters is called on it before the caller adds its key filter;
    ''' otherwise that default stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every row whose PackId equals value, using the filter prepared by
    ''' GetDeleteFilterArguments. The pallet, receipt, facility and product issue line variants
    ''' below differ only in the column they set.
    ''' </summary>
    Public Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PackId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.FacilityId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductIssueLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductIssueLineId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region
    ''' <summary>
    ''' The tested literal is never empty, so the method always continues. A separate instance in
    ''' the same transaction opens and saves the record, so this object's row is left unchanged. A
    ''' failure in either the open or the save throws ApplicationException with the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        '****************************************************************************************************************
        If ("DeletedDate").Length = 0 Then
            Exit Sub
        End If
        '****************************************************************************************************************
        Dim itm As New InwardsReceiptPack(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = itm.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        'Get original deleted date in order to re-activate related child records
        Dim originalDeletedDate As DateTime = itm.DeletedDate.AddMinutes(-1)

        ' Assigning through the property also clears RecordIsDeleted on the instance before
        ' SaveRecord writes it.
        itm.DeletedDate = Constants.EmptyDateValue
        result = itm.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body in this class, so ReActivateRecord restores only this row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "ListAs Functions"
    Public Function InwardsReceiptPacks() As System.Linq.IQueryable(Of InwardsReceiptPack)
        ' A new FilterArguments is used, so the default DeletedDate parameter from its constructor
        ' applies.
        Return InwardsReceiptPacks(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs the full-column select and loads each returned row into its own object through
    ''' OpenRecordByDataRow. The objects are returned as an array wrapped by AsQueryable, so LINQ
    ''' operators on the result run in memory over rows already fetched, not in SQL.
    ''' </summary>
    Private Function InwardsReceiptPacks(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim recList As New List(Of InwardsReceiptPack)
        Dim sql As String = "SELECT  InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId FROM [dbo].[InwardsReceiptPack]"
        Dim orderBy As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim obj As InwardsReceiptPack
        For Each rw As DataRow In dt.Rows
            obj = New InwardsReceiptPack(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(rw)
            recList.Add(obj)
        Next
        Return recList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported, and VB string comparison treats Nothing
    ''' as equal to "", so Nothing selects it too; any other value throws SystemException. The LEFT
    ''' OUTER JOIN keeps rows whose PackId has no Pack, showing a NULL Pack.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBy As String
        Dim groupedBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupedBy = ""
                orderBy = ""
                sql = "SELECT  [dbo].[InwardsReceiptPack].InwardsReceiptPackId As [ID], [dbo].[Pack].PackNumber AS [Pack] FROM [dbo].[InwardsReceiptPack]  LEFT OUTER JOIN [dbo].[Pack] ON [dbo].[InwardsReceiptPack].PackId = [dbo].[Pack].PackID"
                orderBy = " ORDER BY dbo.Pack.PackNumber ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, sql, where, orderBy, groupedBy)
    End Function

    ''' <summary>
    ''' Passes an empty field array to GetMappedFieldNames, then tests whether the row is unique in
    ''' datTable over whatever fields that call returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFields() As String = New String() {}
        sFields = GetMappedFieldNames(sFields)
        Return IsRecordUniqueInDataTable(datTable, row, sFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filterArgs is replaced with a new one before the OptionalStringArgument switch. The
    ''' INNER JOINs to Pack, Pallet, InwardsReceipt and Facility drop any row whose key has no match
    ''' there, such as a -1 default. ProductIssueLineId is not joined and appears as its raw number.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim sCustomFields As String
        Dim sFromSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sCustomFields = "SELECT [dbo].[InwardsReceiptPack].InwardsReceiptPackId AS [ID], [dbo].[Pack].PackID, [dbo].[Pack].PackNumber AS [Pack], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[InwardsReceipt].InwardsReceiptId, [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[InwardsReceiptPack].DeletedDate AS [Deleted Date], [dbo].[InwardsReceiptPack].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[InwardsReceiptPack].ProductIssueLineId AS [Product Issue Line] FROM [dbo].[InwardsReceiptPack]  INNER JOIN dbo.[Pack] ON [dbo].[InwardsReceiptPack].[PackId] = dbo.[Pack].[PackID] INNER JOIN dbo.[Pallet] ON [dbo].[InwardsReceiptPack].[PalletId] = dbo.[Pallet].[PalletId] INNER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsReceiptPack].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId] INNER JOIN dbo.[Facility] ON [dbo].[InwardsReceiptPack].[FacilityId] = dbo.[Facility].[FacilityId]"
                sFromSQL = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, sCustomFields, sWhere, orderBySql, sFromSQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Only Client and CustomiseAppServer have a fetch, which they hand to the provider. Every
        ' other client type falls through to the SystemException, whatever fetchName is.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select
        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Same routing as FetchDataSet, but an unsupported client type is reported by returning
        ' False with errmsg set instead of throwing.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' DataSet overload with the same routing; on the unsupported path errMsg names fetchName.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    Public Function ListAsInwardsReceiptPacks() As List(Of InwardsReceiptPack)
        ' Passes Nothing instead of a new FilterArguments, unlike InwardsReceiptPacks, so no
        ' default DeletedDate parameter is created here; CreateCommand decides how Nothing is
        ' handled.
        Return ListAsInwardsReceiptPacks(Nothing)
    End Function
    ''' <summary>
    ''' Same query and per-row loading as InwardsReceiptPacks, but returns the List itself rather
    ''' than a queryable array.
    ''' </summary>
    Private Function ListAsInwardsReceiptPacks(ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptPack)
        Dim recList As New List(Of InwardsReceiptPack)
        Dim sql As String = "SELECT  InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId FROM [dbo].[InwardsReceiptPack]"
        Dim orderBy As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim obj As InwardsReceiptPack
        For Each rw As DataRow In dt.Rows
            obj = New InwardsReceiptPack(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(rw)
            recList.Add(obj)
        Next
        Return recList
    End Function

    ''' <summary>
    ''' Each ByX helper builds a new FilterArguments, sets DeletedDate with the "&gt;=" operator to
    ''' the given date, and sets its key column. For example, InwardsReceiptPacksByPackId(7, d) asks
    ''' for PackId = 7 and DeletedDate &gt;= d.
    ''' </summary>
    Public Function InwardsReceiptPacksByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackId = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as InwardsReceiptPacksByPackId, returned through ListAsDataTable, which on
    ''' Client and CustomiseAppServer hands the filter to the provider.
    ''' </summary>
    Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackId = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as the ID and PackNumber pairs from FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function InwardsReceiptPacksByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function InwardsReceiptPacksByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function InwardsReceiptPacksByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the DeletedDate lower bound alone, with no key column, so it spans every pack,
    ''' pallet and receipt.
    ''' </summary>
    Public Function InwardsReceiptPacksByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByDeletedDate(ByVal value As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function InwardsReceiptPacksByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId = value
        Return Me.InwardsReceiptPacks(filterArgs)
    End Function

    Public Function ListAsDataTableByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPacksByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of InwardsReceiptPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId = value
        Return Me.ListAsInwardsReceiptPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region "RecordCountBy Functions"

    ''' <summary>
    ''' Counts rows with PackId = value and DeletedDate &gt;= deletedDate through the base
    ''' RecordCount. The other RecordCountBy functions follow the same pattern with their own
    ''' column.
    ''' </summary>
    Public Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts on the DeletedDate lower bound alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region "New Sub New Functions"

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

#End Region

#Region "Common New Code"
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Base setup runs first, then this class sets the name that DeleteRecord places in its
        ' error messages and turns on UsesDeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

    ''' <summary>
    ''' The column list and its order match FieldNames.OpenRecordSelect and mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId FROM [dbo].[InwardsReceiptPack]"
    End Function
    ''' <summary>
    ''' The getter copies mDataRow into a dictionary. The setter creates a row if none exists,
    ''' copies the values in, and then derives state from them: OldId takes the loaded key so the
    ''' next update targets it, mbIsNew is True only when the key is 0, and RecordIsDeleted follows
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID 'Set OldId so that we can update correctly!
            ' CInt on the raw column does not map DBNull to 0 the way the ID getter does, so the
            ' key must be present in the values copied in.
            mbIsNew = (CInt(mDataRow("InwardsReceiptPackId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' This column order is the one used by FieldNames.ToArray, the selects and
    ''' GetDataTableForBulkInsert. The defaults are 0 for the key and PackId, -1 for the other
    ''' foreign keys, EmptyDateValue for DeletedDate, and none for CreatedDateTime. A -1 key makes
    ''' the matching navigation property return a new object, while a PackId of 0 fails
    ''' ValidateRecord.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("InwardsReceiptPackId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("PalletId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("InwardsReceiptId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("FacilityId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
            col = New DataColumn("ProductIssueLineId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)

        End With
    End Sub

    ''' <summary>
    ''' Returns the Primary Key field 
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InwardsReceiptPackId"
        End Get
    End Property

    ''' <summary>
    ''' Returns the Table Name 
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the value held by the Primary Key column
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that OpenRecord treats as unspecified.
            If IsDBNull(mDataRow.Item("InwardsReceiptPackId")) Then
                Return 0
            Else
                Return mDataRow.Item("InwardsReceiptPackId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull.Value, which the getter then reports as
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("InwardsReceiptPackId") = DBNull.Value
                Exit Property
            End If
            mDataRow.Item("InwardsReceiptPackId") = Value
        End Set
    End Property

    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp, as in a row that was never loaded or saved, is returned as
            ' Nothing, and on an update that Nothing is the value placed in @ConcurTimeStamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Return a System.Collections.Generic.List(Of pf.core.interfaces.IValidateRecordResult) of all fields that are not completed or factually incorrect
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Only 0 counts as missing. PackId defaults to 0 and so fails until it is set, while
        ' PalletId, InwardsReceiptId and FacilityId default to -1 and pass this check.
        ' ProductIssueLineId is not checked at all, so a row holding the mDataTableInit defaults
        ' yields only the Pack error.
        Dim errors As New List(Of IValidateRecordResult)
        If Me.PackId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pack must be specified."))
        End If
        If Me.PalletId = 0 Then
            errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If
        If Me.InwardsReceiptId = 0 Then
            errors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        End If
        If Me.FacilityId = 0 Then
            errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Loads full objects as InwardsReceiptPacks does, but keeps only each ID, boxed as an Integer
    ''' in an IList(Of Object).
    ''' </summary>
    Private Function InwardsReceiptPackIds(ByVal filterArgs As IFilterArguments) As IList(Of Object)
        Dim recList As New List(Of Object)
        Dim sql As String = "SELECT  InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId FROM [dbo].[InwardsReceiptPack]"
        Dim orderBy As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim obj As InwardsReceiptPack
        For Each rw As DataRow In dt.Rows
            obj = New InwardsReceiptPack(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(rw)
            recList.Add(CInt(obj.ID))
        Next
        Return recList
    End Function

    ''' <summary>
    ''' LIST_SQL returns the key and PackId aliased as [Pack]. LIST_SQL_BULK_INSERT returns the key
    ''' with the two LookupFields columns, PackId and InwardsReceiptId. Both are sorted by PackId.
    ''' </summary>
    Const LIST_SQL As String = "SELECT InwardsReceiptPackId, PackId As [Pack] FROM [dbo].[InwardsReceiptPack]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PackId"
    Const LIST_SQL_BULK_INSERT As String = "SELECT InwardsReceiptPackId, PackId, InwardsReceiptId FROM [dbo].[InwardsReceiptPack]"


    ''' <summary>
    ''' Client types pass the request to the provider unchanged. Otherwise only an empty
    ''' OptionalStringArgument is accepted, and LIST_SQL runs with the where text and is sorted by
    ''' PackId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSQL As String
                Dim sOrderBy As String
                Dim sGroupedBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupedBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupedBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Same routing as ListAsDataTable, except that the local path selects LIST_SQL_BULK_INSERT.
    ''' The client path makes the same provider ListAsDataTable call that ListAsDataTable makes.
    ''' </summary>
    Public Function ListFunction(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CustomiseAppServer, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSQL As String
                Dim sOrderBy As String
                Dim sGroupedBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL_BULK_INSERT
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupedBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupedBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Applies PalletId = value and DeletedDate &gt;= deletedDate and returns only the matching
    ''' keys.
    ''' </summary>
    Public Function InwardsReceiptPackIdsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IList(Of Object)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return Me.InwardsReceiptPackIds(filterArgs)
    End Function

    ''' <summary>
    ''' Not supported
    ''' </summary>
    Property LookupField As String Implements IBulkTransactionClass.LookupField
        Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    ''' <summary>
    ''' Fetch a breakdown of product quantities on particular purchase order
    ''' </summary>
    Public Function FetchProductBreakdownForPurchaseOrder(receiptId As Integer) As DataTable
        ' Counts packs and sums Pack.Weight per Pack.ProductID for one inwards receipt. For
        ' example, a receipt holding three packs of product 7 weighing 10, 12 and 8 yields one
        ' row: ProductID 7, PackCount 3, PackWeight 30. The INNER JOIN leaves out rows whose
        ' PackId has no Pack, and the filter also carries the constructor's default DeletedDate
        ' parameter.
        Dim filterArgs As New FilterArguments
        filterArgs.InwardsReceiptId = receiptId

        Dim sSQL As String = "SELECT Pack.ProductID, COUNT(InwardsReceiptPack.InwardsReceiptPackId) AS PackCount, SUM(Pack.Weight) AS PackWeight " & _
                             "FROM InwardsReceiptPack " & _
                             "INNER JOIN Pack ON InwardsReceiptPack.PackId = Pack.PackID"

        Dim sGroupBy As String = "GROUP BY Pack.ProductID"

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArgs.FilterParameters, sSQL, sWhere, sGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    ''' <summary>
    ''' Typed filter wrapper. Each property stores or reads a filter on one InwardsReceiptPack
    ''' column through SetFilter and GetFilterValue, with the column's DbType and an optional
    ''' comparison operator that defaults to "=". Reading a filter uses the fallback given in each
    ''' getter: 0, DateTime.MinValue or Nothing.
    ''' </summary>
    Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptPackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the InwardsReceiptId filter. It names the same column as InwardsReceiptId
        ''' but passes a List(Of Integer) as the value.
        ''' </summary>
        Public Overloads Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "InwardsReceiptId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange instead of a single comparison.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductIssueLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductIssueLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductIssueLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the default DeletedDate parameter, so each helper in
            ' the class that builds a new FilterArguments carries it, unless ClearFilterParameters
            ' is called afterwards.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants. Id and InwardsReceiptPackId name the same column, so ToArray lists
    ''' nine names, in the order used by mDataTableInit and OpenRecordSelect.
    ''' </summary>
    Class FieldNames
        Public Const Id As String = "InwardsReceiptPackId"
        Public Const InwardsReceiptPackId As String = "InwardsReceiptPackId"
        Public Const PackId As String = "PackId"
        Public Const PalletId As String = "PalletId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const FacilityId As String = "FacilityId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductIssueLineId As String = "ProductIssueLineId"

        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId FROM [dbo].[InwardsReceiptPack]"

        Public Shared Function ToArray() As String()
            ' BulkUpdate, GetFieldNames and InitDataRow all take their column list from here, so
            ' BulkUpdate rejects any column missing from this array.
            Return New String() {InwardsReceiptPackId, PackId, PalletId, InwardsReceiptId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductIssueLineId}
        End Function
    End Class

End Class
