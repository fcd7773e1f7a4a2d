' Maps one row of the ProductCodeAttributeToMask table, which ties a product code attribute and
' attribute type to a product code mask with an optional Characters value, onto a business object
' whose properties all read and write a single DataRow held in mDataRow. The column set is defined
' in mDataTableInit, FieldNames and several SELECT strings, which must keep the same names and
' order. Most operations branch on mSysArgs.ClientType: AppService and WinClient hand the whole
' call to DalvaVanProvider, while every other client type runs SQL directly through the Enterprise
' Library Database and the Data helpers. Local saves use the ConcurTimeStamp column for optimistic
' concurrency, with OldId naming the row an update targets. Deletes, lookups and lists build the
' nested FilterArguments, whose constructor always adds a default DeletedDate parameter.
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient


<Runtime.Serialization.DataContract()>  _
Public Class ProductCodeAttributeToMask
	Inherits Torvovia.Core.BaseBusinessClass


#Region " Constants "

    ' The display field is the field used to find a record, This may not be the ID. , the
    ' field that used to to check for uniqueness and the field that is displayed within
    ' Lists.
    '
    Public Const DISPLAY_FIELDNAME As String = "ProductCodeAttributeId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so this text is what DeleteRecord's abort message
    ''' shows as the class name.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Code Attribute To Mask"
    ''' <summary>
    ''' The bracketed, schema-qualified name is the table key passed to every FilterArguments
    ''' SetFilter and GetFilterValue call and to the RadPropertyKey attributes, so filters built
    ''' here are keyed to this exact string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductCodeAttributeToMask]"

    ''' <summary>
    ''' Attached under the field name "ConcurTimeStamp" by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored timestamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Bound to FieldNames.ConcurTimeStamp, whose value is "ConcurTimeStamp", so it is never empty;
    ''' SaveRecord and IsTimeStampCurrent test its length to decide whether timestamp handling runs,
    ''' and with this value it always does.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty; there is no join, so the
    ''' [Product Code Attribute] column holds the raw attribute id rather than a description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductCodeAttributeToMaskId, ProductCodeAttributeId As [Product Code Attribute] FROM [dbo].[ProductCodeAttributeToMask]"
    ''' <summary>
    ''' Starts with a space so Data.CreateCommand can append it directly after the WHERE text
    ''' without a separator.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeAttributeId"

#End Region

    Public SkipDbUniquesness As Boolean

#Region " CreateInstanceOfFilterArguments "

    ''' <summary>
    ''' Returns this class's own filter type, so base-class code that builds filters gets one that
    ''' knows these columns and already carries the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProductCodeAttributeToMask.FilterArguments()
    End Function

#End Region

#Region " GetPropertysFieldName "
    ''' <summary>
    ''' Translates a reflected member name into the column used in filter expressions. The
    ''' DISPLAY_FIELDNAME case matches because the property ProductCodeAttributeId has the same name
    ''' as that constant's value. "ID" maps to the identity column. Any other member, including the
    ''' related-object properties such as ProductCodeMask, throws NotSupportedException, so adding a
    ''' new column means adding a case here as well.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ProductCodeAttributeToMaskId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ProductCodeAttributeTypeId" : Return "ProductCodeAttributeTypeId"
            Case "ProductCodeMaskId" : Return "ProductCodeMaskId"
            Case "Characters" : Return "Characters"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " GenericUIEnabled "

    ''' <summary>
    ''' Fixed at False for this class; no state affects it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


#End Region

#Region " UniqueDescription "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only the attribute id goes into the builder, so the separator check finds it empty and the
    ''' result is just that id as text, for example 42 gives "42"; ToString returns the same value,
    ''' so lists and debugger views show the attribute id.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New StringBuilder
            If str.Length > 0 Then str.Append(", ")
            str.Append(ProductCodeAttributeId.ToString)
            Return str.ToString
        End Get
    End Property

#End Region

#Region " FindMember "

    ''' <summary>
    ''' FindMember and DisplayMember both return the attribute id column, while ValueMember and
    ''' PrimaryKeyFieldName return the identity column; a bound control therefore shows
    ''' ProductCodeAttributeId and stores ProductCodeAttributeToMaskId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ProductCodeAttributeToMask.DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " PrimaryKeyFieldName "

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductCodeAttributeToMaskId"
        End Get
    End Property

#End Region

#Region " ValueMember "

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductCodeAttributeToMaskId"
        End Get
    End Property

#End Region

#Region " DisplayMember "

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ProductCodeAttributeToMask.DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " TableName "

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ProductCodeAttributeToMask.TABLE_NAME
        End Get
    End Property

#End Region

#Region " ObjectHasBeenUpdated "

    ''' <summary>
    ''' Adds nothing to the base class result.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " ID "

    ''' <summary>
    ''' The identity is kept as Object. The getter turns DBNull into 0, which matches the column
    ''' default and the checks in OpenRecord, DeleteRecord and RecordData that treat 0 as "no record
    ''' yet"; the setter turns Nothing or DBNull back into DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(Me.mDataRow.Item("ProductCodeAttributeToMaskId")) Then
                ID = 0
            Else
                ID = Me.mDataRow.Item("ProductCodeAttributeToMaskId")
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Me.mDataRow.Item("ProductCodeAttributeToMaskId") = DBNull.Value
            Else
                Me.mDataRow.Item("ProductCodeAttributeToMaskId") = Value
            End If
        End Set
    End Property

#End Region

#Region " ProductCodeAttributeId "

    ''' <summary>
    ''' The getter converts the row's Object value to Integer implicitly, so a DBNull in the column
    ''' raises InvalidCastException. The column default of -1 marks an unset attribute;
    ''' ValidateRecord rejects any value of 0 or below, and the ProductCodeAttribute property treats
    ''' -1 as a request for a blank record.
    ''' </summary>
    <DisplayName("Product Code Attribute")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Code Attribute is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLProductCodeAttributes")>
    <RadListFilter(True, 0)>
    Public Property ProductCodeAttributeId() As Integer
        Get
            Return Me.mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(Value As Integer)
            Me.mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached related record, created on first access with this object's sysArgs and transaction so
    ''' its reads run inside the same transaction.
    ''' </summary>
    Private _productCodeAttribute As ProductCodeAttribute
    ''' <summary>
    ''' Keeps the cache in step with ProductCodeAttributeId: when the cached record's ID differs, -1
    ''' resets it with AddNew and any other value reopens it. For example, if the id changes from 3
    ''' to 8, the next access sees cached ID 3, which differs from 8, and opens record 8. If the
    ''' open fails, the field is cleared so the next access starts over, and an ApplicationException
    ''' carries the related object's error message.
    ''' </summary>
    Public ReadOnly Property ProductCodeAttribute() As ProductCodeAttribute
        Get
            If _productCodeAttribute Is Nothing Then
                _productCodeAttribute = New ProductCodeAttribute(mSysArgs, mDbTransaction)
                _productCodeAttribute.AddNew()
            End If
            With _productCodeAttribute
                If CInt(.ID) <> Me.ProductCodeAttributeId Then
                    If Me.ProductCodeAttributeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ProductCodeAttributeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The With block keeps its own reference, so .ClassNameAsWords in the
                            ' message still reads from the object just dropped from the field.
                            _productCodeAttribute = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productCodeAttribute
        End Get
    End Property

#End Region

#Region " ProductCodeAttributeTypeId "

    ''' <summary>
    ''' Same storage pattern as ProductCodeAttributeId, with the same -1 column default;
    ''' ValidateRecord treats this value differently depending on the attribute id.
    ''' </summary>
    <DisplayName("Product Code Attribute Type")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeAttributeTypeId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Code Attribute Type is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLProductCodeAttributeTypes")>
    <RadListFilter(True, 0)>
    Public Property ProductCodeAttributeTypeId() As Integer
        Get
            Return Me.mDataRow.Item("ProductCodeAttributeTypeId")
        End Get
        Set(Value As Integer)
            Me.mDataRow.Item("ProductCodeAttributeTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached related attribute-type record, created with this object's sysArgs and transaction.
    ''' </summary>
    Private _productCodeAttributeType As ProductCodeAttributeType
    ''' <summary>
    ''' Follows the same reopen-on-mismatch rule as ProductCodeAttribute: -1 gives a blank record
    ''' through AddNew, any other differing id is opened, and a failed open clears the cache and
    ''' throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property ProductCodeAttributeType() As ProductCodeAttributeType
        Get
            If _productCodeAttributeType Is Nothing Then
                _productCodeAttributeType = New ProductCodeAttributeType(mSysArgs, mDbTransaction)
                _productCodeAttributeType.AddNew()
            End If
            With _productCodeAttributeType
                If CInt(.ID) <> Me.ProductCodeAttributeTypeId Then
                    If Me.ProductCodeAttributeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ProductCodeAttributeTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productCodeAttributeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productCodeAttributeType
        End Get
    End Property

#End Region

#Region " ProductCodeMaskId "

    ''' <summary>
    ''' The mask id column defaults to 0, not -1, unlike the other two foreign keys; ValidateRecord
    ''' rejects 0 or below.
    ''' </summary>
    <DisplayName("Product Code Mask")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeMaskId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Code Mask is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLProductCodeMasks")>
    <RadListFilter(True, 0)>
    Public Property ProductCodeMaskId() As Integer
        Get
            Return Me.mDataRow.Item("ProductCodeMaskId")
        End Get
        Set(Value As Integer)
            Me.mDataRow.Item("ProductCodeMaskId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached related mask record, created with this object's sysArgs and transaction.
    ''' </summary>
    Private _productCodeMask As ProductCodeMask
    ''' <summary>
    ''' Same pattern as the other related properties, but the -1 branch is reached only when
    ''' ProductCodeMaskId has been set to -1 explicitly, because this column defaults to 0. With 0,
    ''' the comparison against the cached record's ID decides whether OpenRecord(0) is called.
    ''' </summary>
    Public ReadOnly Property ProductCodeMask() As ProductCodeMask
        Get
            If _productCodeMask Is Nothing Then
                _productCodeMask = New ProductCodeMask(mSysArgs, mDbTransaction)
                _productCodeMask.AddNew()
            End If
            With _productCodeMask
                If CInt(.ID) <> Me.ProductCodeMaskId Then
                    If Me.ProductCodeMaskId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ProductCodeMaskId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productCodeMask = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productCodeMask
        End Get
    End Property

#End Region

#Region " Characters "

    ''' <summary>
    ''' The setter trims surrounding spaces, and Trim turns Nothing into an empty string, so the row
    ''' never receives Nothing from here. The StringLength(20) annotation limits length only for
    ''' annotation-driven validation; ValidateRecord checks content, not length.
    ''' </summary>
    <DisplayName("Characters")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "Characters")>
     <System.ComponentModel.DataAnnotations.StringLength(20)>
    Public Property Characters() As String
        Get
            Return Me.mDataRow.Item("Characters")
        End Get
        Set(Value As String)
            Me.mDataRow.Item("Characters") = Trim(Value)
        End Set
    End Property

#End Region

#Region " DeletedDate "

    ''' <summary>
    ''' The setter turns an unset Date (Nothing) into Constants.EmptyDateValue and sets
    ''' RecordIsDeleted to True for any other date. For example, assigning Nothing stores
    ''' EmptyDateValue with RecordIsDeleted False, while assigning any real date marks the record
    ''' deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return Me.mDataRow.Item("DeletedDate")
        End Get
        Set(Value As Date)
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            Me.mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

#End Region

#Region " CreatedDateTime "

    ''' <summary>
    ''' The column has no default, so a fresh row holds DBNull until AddNew or a load fills it, and
    ''' the getter reports that as Nothing. The column is not in the INSERT list, so the value
    ''' AddNew sets stays in memory only.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(Me.mDataRow.Item("CreatedDateTime")) Then
                CreatedDateTime = Nothing
            Else
                CreatedDateTime = Me.mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

#End Region

#Region " ConcurTimeStamp "

    ''' <summary>
    ''' Holds the database concurrency stamp; DBNull reads as Nothing. A new row defaults to Nothing
    ''' and the insert declares this parameter as output only, so a stamp is needed only for updates
    ''' and for IsTimeStampCurrent.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(ProductCodeAttributeToMask.TABLE_NAME, "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(Me.mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return Me.mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            Me.mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " AddNew "

    ''' <summary>
    ''' Replaces the whole row with a fresh one, so any unsaved edits are discarded. Clearing OldId
    ''' means a later update cannot target the previously loaded row. Cached related records are
    ''' left alone; they resync on their next access through the ID comparison.
    ''' </summary>
    Public Overrides Sub AddNew()

        MyBase.mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' Default any special values here
        With mDataRow
            ' Uses the local clock, while DeleteRecord compares against mSysArgs.GetServerDate.
            .Item("CreatedDateTime") = Date.Now
            .Item("DeletedDate") = Constants.EmptyDateValue
        End With

    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' Keeps every field value of the current row but marks it new with identity 0 and OldId 0, so
    ''' the next SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row, but the insert
    ''' declares that parameter as output only, so it is not sent.
    ''' </summary>
    Public Overrides Sub Clone()

        MyBase.mbIsNew = True
        OldId = 0
        mDataRow("ProductCodeAttributeToMaskId") = 0

    End Sub

#End Region

#Region " RecordExists "

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Adds nothing to the base check.
        Return MyBase.RecordExists(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an identity filter; Nothing
    ''' converts to 0 through the Integer-typed Id setter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            ' Called right after construction and before setting the id, the same order used by
            ' every id lookup in this class.
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

#Region " InitDataRow "

    ''' <summary>
    ''' Builds a throwaway instance only to get a blank row from its data table with all column
    ''' defaults, then hands it and the field list to the base overload to fill the caller's ByRef
    ''' row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dr As DataRow = New ProductCodeAttributeToMask(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, ProductCodeAttributeToMask.FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "

    Public Function GetIdByCode(value As String) As Integer
        ' Passes Integer as the key type, so the base lookup returns the identity typed as this
        ' table's integer key.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function


#End Region

#Region " GetFieldNames "

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same list, in the same order, that InitDataRow uses.
        Return ProductCodeAttributeToMask.FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "

    ''' <summary>
    ''' CInt is applied to value first, so Nothing or 0 returns Abort without a query and a
    ''' non-numeric string throws InvalidCastException before any query runs. Other values are
    ''' matched against the identity column through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        ' Adds nothing to the base method; the filters passed in from OpenRecord carry the
        ' identity condition.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' Adds nothing to the base method.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The insert-or-update choice is read from mbIsNew before any work, so the broadcast action
    ''' reflects the state when the call began. Remote client types delegate the whole save; every
    ''' other client type validates, checks for changes, runs SQL and refreshes identity and
    ''' timestamp locally.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim r As IMethodResult = New MethodResult()
        Dim updType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            updType = IObjectEvents.zalbeRexAction.Insert
        Else
            updType = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType

            ' The provider performs the save; no local validation, change check or timestamp
            ' refresh happens on this path. result.ErrorMessage is passed ByRef, so the provider's
            ' message is copied back, and the broadcast fires only when the provider returns True.
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient

                Dim result = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(updType, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                ' Cleared at the start so a concurrency failure from an earlier save does not
                ' carry over to this one.
                ReOpenRequired = False
                ' Field rules run first, then the database timestamp check appends to the same
                ' list. Any error returns before the HasChanges test, so even an unchanged record
                ' is validated.
                Dim errors As Generic.List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' If record has not been modified then there is no need to save it.
                If Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' The command kind comes from mbIsNew and the same flag sets the timestamp
                    ' parameter's direction; it runs inside mDbTransaction.
                    Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' Zero rows means the UPDATE's WHERE found no row with both OldId and the
                    ' loaded timestamp, so the row changed or vanished after it was loaded. This
                    ' also catches changes made between IsTimeStampCurrent and the update.
                    ' ReOpenRequired tells the caller to reload before retrying.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If Me.mbIsNew Then
                        ' ReturnId carries SCOPE_IDENTITY from the insert. If it comes back
                        ' DBNull, CInt throws and the Catch below reports the save as an error.
                        Me.mDataRow.Item("ProductCodeAttributeToMaskId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    If Me.ConcurTimeStampFieldName.Length > 0 Then
                        ' Copies the stamp the database just produced into the row, so the next
                        ' update's WHERE clause and IsTimeStampCurrent compare against the current
                        ' value.
                        Me.mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    ' Runs while the row still holds its pending changes, before AcceptChanges
                    ' marks them as original.
                    Me.SaveRecordAudit(updType)

                    ' Reached only after the SQL succeeded. Any failure earlier leaves the changes
                    ' pending and mbIsNew unchanged, so a retry repeats the same insert or update.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(updType, Me.ID)
                    End If
                    ' After an insert that returned, say, 57, OldId becomes 57, so the next
                    ' update's @WhereId and the next IsTimeStampCurrent both target row 57.
                    OldId = Me.ID

                    mbIsNew = False
                    r.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    r = New MethodResult("Error Saving Product Code Attribute To Mask", ex)
                End Try
                Return r
        End Select
    End Function

#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Syncs link rows for one mask. parentId is used as the ProductCodeMaskId and the arrays hold
    ''' ProductCodeAttributeIds. For example, mask 7 with checked {1, 2} and unchecked {3} ensures
    ''' rows (7,1) and (7,2) exist and deletes (7,3). Locally, this instance is the working record,
    ''' so AddNew replaces whatever row it held before.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient

                Dim result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                ' CType throws if parentId cannot convert to Integer; a Nothing array in either
                ' argument throws on .Length in the loops below.
                Dim id = CType(parentId, Integer)
                Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
                With filterArgs
                    For i = 0 To checkedValues.Length - 1
                        Dim selectId As Integer = CType(checkedValues(i), Integer)
                        ' One filter object is reused; clearing it each time keeps the previous
                        ' iteration's mask and attribute conditions from stacking up.
                        .ClearFilterParameters()
                        .ProductCodeMaskId("=") = id
                        .ProductCodeAttributeId("=") = selectId
                        If RecordExists(filterArgs) = False Then
                            ' Only the mask and attribute ids are set on the new row.
                            ' SaveRecord(False) suppresses per-row broadcasts, and the first
                            ' failed save returns at once, leaving earlier inserts in place.
                            AddNew()
                            ProductCodeMaskId = id
                            ProductCodeAttributeId = selectId
                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        Dim unSelectId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .ProductCodeMaskId("=") = id
                        .ProductCodeAttributeId("=") = unSelectId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True after this method returns, so later
                            ' DeleteRecord and GetDeleteFilterArguments calls on this instance
                            ' also run with it set.
                            Me.EnforceDelete = True
                            ' Deletes without broadcasting and ignoring warnings; the first
                            ' failure returns at once, leaving earlier inserts and deletes in
                            ' place.
                            Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                End With
                ' Also reached when both arrays are empty, with no queries run.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

#End Region

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Adds nothing to the base change test, which SaveRecord uses to skip writing
            ' unchanged records.
            Return MyBase.HasChanges
        End Get
    End Property

#Region " SaveRecordDbCommandCreate "

    ''' <summary>
    ''' The command kind follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both; a caller passing different values would pair,
    ''' for example, an INSERT with an InputOutput timestamp.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

#End Region

#Region " CreateInsertDbCommand "

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[ProductCodeAttributeToMask](")
        sql.Append(ProductCodeAttributeToMask.DISPLAY_FIELDNAME)
        sql.Append(", ProductCodeAttributeTypeId")
        sql.Append(", ProductCodeMaskId")
        sql.Append(", Characters")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ProductCodeAttributeId")
        sql.Append(", @ProductCodeAttributeTypeId")
        sql.Append(", @ProductCodeMaskId")
        sql.Append(", @Characters")
        sql.Append(", @DeletedDate")
        ' The second statement reads the new identity with SCOPE_IDENTITY, which is limited to
        ' this batch's scope, and fetches the database-generated timestamp for that row into the
        ' output parameters.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask] WHERE ProductCodeAttributeToMaskId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

#End Region

#Region " CreateUpdateDbCommand "

    ''' <summary>
    ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE uses OldId rather than
    ''' the current ID, so the row updated is the one originally loaded even if ID was changed in
    ''' memory. The follow-up SELECT returns the new timestamp through the InputOutput parameter and
    ''' echoes the id into ReturnId.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[ProductCodeAttributeToMask] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE ProductCodeAttributeToMaskId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask] WHERE ProductCodeAttributeToMaskId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Every column value is sent on both insert and update; DeletedDate goes out as
        ' EmptyDateValue for an active row, not as NULL.
        myDb.AddInParameter(myDbCommand, ProductCodeAttributeToMask.DISPLAY_FIELDNAME, DbType.Int32, Me.ProductCodeAttributeId)
        myDb.AddInParameter(myDbCommand, "ProductCodeAttributeTypeId", DbType.Int32, Me.ProductCodeAttributeTypeId)
        myDb.AddInParameter(myDbCommand, "ProductCodeMaskId", DbType.Int32, Me.ProductCodeMaskId)
        myDb.AddInParameter(myDbCommand, "Characters", DbType.String, Me.Characters)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast requires the Database to produce a SqlCommand; any other provider's command
        ' throws InvalidCastException here.
        Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the database supplies the stamp, so it is output only. On update the loaded
        ' stamp is sent for the WHERE match and replaced by the new one.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp

        End If
        ' Added for both kinds of command: insert fills it from SCOPE_IDENTITY and update echoes
        ' @WhereId, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region


#Region " ValidateRecordUsingDatabase"

    ''' <summary>
    ''' Adds the concurrency error to the list SaveRecord already holds, so a stale stamp shows up
    ''' as a validation failure before any UPDATE is sent.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region " IsTimeStampCurrent "

    ''' <summary>
    ''' Because the field name constant is non-empty, the else branch always runs: it filters on
    ''' OldId plus the in-memory timestamp and lets the base overload decide whether such a row
    ''' still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Me.ConcurTimeStampFieldName.Length = 0 Then
            Return True
        Else
            Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

#End Region


#Region " DeleteRecord "

    ''' <summary>
    ''' Proceed to delete the current record without updating exeception warnings.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Compares against a boxed Integer 0, which returns Abort before any work. A Nothing value
        ' throws NullReferenceException at this call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductCodeAttributeToMaskId has not been specified.")
        End If

        Dim r As IMethodResult

        Select Case mSysArgs.ClientType

            ' The provider does the whole delete, with ignoreWarnings and EnforceDelete passed
            ' through; the broadcast fires only when it returns True.
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient

                r = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return r

            Case Else
                Try

                    ' Opening replaces this instance's row with the record being deleted, so any
                    ' unsaved edits are lost and the later audit sees the deleted record.
                    r = OpenRecord(value)

                    ' If the open succeeded, the record's DeletedDate is earlier than the server's
                    ' current date, and EnforceDelete is not set, the method returns success
                    ' without issuing any delete.
                    If r.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (EnforceDelete) Then
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If
                    If r.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return r
                    End If

                    ' Always called with ignoreWarnings True, whatever the caller passed, so only
                    ' an error message stops the delete at this step.
                    r = DeleteRecordOK(value, True)
                    If r.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return r
                    End If

                    ' DeleteChildren has no dependent tables here and returns success; the CType
                    ' throws if value is not convertible to Integer.
                    r = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If r.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return r
                    End If

                    Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The base builds the DELETE from the identity filter. The affected-row count
                    ' is not checked, so deleting a row that has already gone still reports
                    ' success.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' RecordIsDeleted, the audit and the broadcast all follow the database delete,
                    ' so none happen if it throws.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' SQL Server error number 547 is turned into the shared foreign-key constraint
                    ' message; every other exception gets the generic prefix and its own message.
                    If TypeOf ex Is SqlException Then
                        If CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Product Code Attribute To Mask' Record: " + ex.Message, ex)

                End Try

        End Select
    End Function

#End Region

#Region " DeleteRecordOK "

    ''' <summary>
    ''' The result starts as Abort. Remote clients let the provider fill the error and warning text
    ''' ByRef. Locally, the checks run in a fixed order: an error message returns the result
    ''' unchanged, then ignoreWarnings returns success, then a warning returns the result, and
    ''' otherwise the result becomes success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Abort)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If

                Return result

            Case Else
                Dim s As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select
    End Function

#End Region

#Region " DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built with mSysArgs only, not mDbTransaction, so it does not
        ' share this object's transaction.
        Return DeleteRecordsByIds(New ProductCodeAttributeToMask(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " DeleteAllRecords "

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The fresh filter carries only the constructor's default DeletedDate parameter; the
        ' delete does not broadcast or ignore warnings.
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren "

    ''' <summary>
    ''' No child tables are deleted for this class, so the result is always success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Code Attribute To Mask", ex)
        End Try
    End Function

#End Region

#Region " GetDeleteFilterArguments "

    ''' <summary>
    ''' The fresh filter already carries the constructor's default DeletedDate parameter;
    ''' ClearFilterParameters runs on it only when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductCodeAttributeToMask.FilterArguments
        Dim filterArgs As New ProductCodeAttributeToMask.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region " DeleteRecordsByProductCodeAttributeId "

    ''' <summary>
    ''' Each DeleteRecordsBy method starts from GetDeleteFilterArguments, so whether the default
    ''' DeletedDate parameter survives depends on EnforceDelete, then adds one equality condition
    ''' and passes the broadcast and warning flags through.
    ''' </summary>
    Public Function DeleteRecordsByProductCodeAttributeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductCodeAttributeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " DeleteRecordsByProductCodeAttributeTypeId "

    ''' <summary>
    ''' Same shape as DeleteRecordsByProductCodeAttributeId, filtering on the attribute type id.
    ''' </summary>
    Public Function DeleteRecordsByProductCodeAttributeTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductCodeAttributeTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " DeleteRecordsByProductCodeMaskId "

    ''' <summary>
    ''' Same shape again, filtering on the mask id; SaveCheckedListData deletes individual links by
    ''' mask and attribute instead.
    ''' </summary>
    Public Function DeleteRecordsByProductCodeMaskId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductCodeMaskId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

    ''' <summary>
    ''' Works on a separate instance, so this object's row is untouched. A failed open or save
    ''' throws ApplicationException with the result's message instead of returning it.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Return
        Dim oRec As New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oRec.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Captured before clearing: a deletion stamped 14:05 passes 14:04, so a DeletedDate ">="
        ' filter on that value would include rows stamped 14:05.
        Dim oldDeletedDate = oRec.DeletedDate.AddMinutes(-1)
        oRec.DeletedDate = Constants.EmptyDateValue

        ' We only save the record if it is different to what is currently in the database.
        result = oRec.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Now re-activate the related table records.
        ReActivateChildRecords(value, oldDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty for this class, so reactivation never touches other tables.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#Region " ProductCodeAttributeToMasks "

    ''' <summary>
    ''' Passes a new filter, so the constructor's default DeletedDate parameter applies, unlike
    ''' ListAsProductCodeAttributeToMasks(), which passes Nothing.
    ''' </summary>
    Public Function ProductCodeAttributeToMasks() As IQueryable(Of ProductCodeAttributeToMask)
        Return ProductCodeAttributeToMasks(New ProductCodeAttributeToMask.FilterArguments)
    End Function
    ''' <summary>
    ''' Loads every column, wraps each row in its own instance sharing sysArgs and transaction, and
    ''' returns an IQueryable over an in-memory array, so further LINQ runs in memory rather than in
    ''' SQL. No ORDER BY is given, so row order is whatever the server returns.
    ''' </summary>
    Private Function ProductCodeAttributeToMasks(filterArgs As IFilterArguments) As IQueryable(Of ProductCodeAttributeToMask)
        Dim productCodeAttributeToMaskList As New List(Of ProductCodeAttributeToMask)
        Dim sql As String = "SELECT  ProductCodeAttributeToMaskId, ProductCodeAttributeId, ProductCodeAttributeTypeId, ProductCodeMaskId, Characters, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask]"
        Dim orderBy As String = String.Empty
        Dim oRec As ProductCodeAttributeToMask
        Dim dt As DataTable

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In dt.Rows
            oRec = New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)
            oRec.OpenRecordByDataRow(row)
            productCodeAttributeToMaskList.Add(oRec)
        Next
        Return productCodeAttributeToMaskList.ToArray.AsQueryable
    End Function


#End Region

#Region " ListAsDataTable "

    Public Overrides Function ListAsDataTable() As DataTable
        ' Delegates with a new filter, so the constructor's default DeletedDate parameter applies.
        Return ListAsDataTable(New ProductCodeAttributeToMask.FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' supported; VB string comparison treats Nothing as equal to "", so an unset argument also
    ''' selects LIST_SQL, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = ProductCodeAttributeToMask.LIST_SQL
                        orderBySql = ProductCodeAttributeToMask.LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select
    End Function

#End Region

#Region " FetchListForComboControl "

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Delegates with a new filter, so the constructor's default DeletedDate parameter applies.
        Return FetchListForComboControl(New ProductCodeAttributeToMask.FilterArguments)
    End Function

    ''' <summary>
    ''' This method itself does not branch on client type. The LEFT OUTER JOIN keeps link rows whose
    ''' attribute has no match, showing a null description, and the order-by set here replaces the
    ''' empty one declared above.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim groupbySql As String = ""
                Dim orderbySql As String = ""
                Dim sql As String = "SELECT " & _
                            " [dbo].[ProductCodeAttributeToMask].ProductCodeAttributeToMaskId As [ID]" &
                            ", [dbo].[ProductCodeAttribute].ProductCodeAttributeDescription AS [Product Code Attribute]" &
                            " FROM [dbo].[ProductCodeAttributeToMask] " & _
                            " LEFT OUTER JOIN [dbo].[ProductCodeAttribute] ON [dbo].[ProductCodeAttributeToMask].ProductCodeAttributeId = [dbo].[ProductCodeAttribute].ProductCodeAttributeId"

                orderbySql = " ORDER BY dbo.ProductCodeAttribute.ProductCodeAttributeDescription ASC"
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Return FetchListForComboControl(filterArgs, sql, whereSql, orderbySql, groupbySql)
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

#End Region

#Region " FetchListTestUnique "

    ''' <summary>
    ''' Starts from an empty name array and uses whatever GetMappedFieldNames returns as the columns
    ''' Data.IsRecordUniqueInDataTable compares between the row and the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames As String() = New String() {}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

#End Region

#Region " FetchList "

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' The variable named sql is passed as the order-by argument, so this overload lists with
        ' no ORDER BY.
        Dim sql As String = String.Empty
        Return FetchList(filterArgs, sql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a fresh one. The three INNER JOINs leave out any link
    ''' whose attribute, type or mask id has no matching row in its table, unlike the combo query's
    ''' LEFT JOIN; orderBySql comes straight from the caller.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New ProductCodeAttributeToMask.FilterArguments()

        Dim sql As String
        Dim groupbySql As String
        Dim wheresql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[ProductCodeAttributeToMask].ProductCodeAttributeToMaskId AS [ID]" &
                        ", [dbo].[ProductCodeAttribute].ProductCodeAttributeId" &
                        ", [dbo].[ProductCodeAttribute].ProductCodeAttributeDescription AS [Product Code Attribute]" &
                        ", [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeId" &
                        ", [dbo].[ProductCodeAttributeType].ProductCodeAttributeTypeDescription AS [Product Code Attribute Type]" &
                        ", [dbo].[ProductCodeMask].ProductCodeMaskId" &
                        ", [dbo].[ProductCodeMask].ProductCodeMaskCode AS [Product Code Mask]" &
                        ", [dbo].[ProductCodeAttributeToMask].Characters AS [Characters]" &
                        ", [dbo].[ProductCodeAttributeToMask].DeletedDate AS [Deleted Date]" &
                        ", [dbo].[ProductCodeAttributeToMask].ConcurTimeStamp AS [Concur Time Stamp]" &
                        " FROM [dbo].[ProductCodeAttributeToMask] " &
                        " INNER JOIN dbo.[ProductCodeAttribute] ON [dbo].[ProductCodeAttributeToMask].[ProductCodeAttributeId] = dbo.[ProductCodeAttribute].[ProductCodeAttributeId]" &
                        " INNER JOIN dbo.[ProductCodeAttributeType] ON [dbo].[ProductCodeAttributeToMask].[ProductCodeAttributeTypeId] = dbo.[ProductCodeAttributeType].[ProductCodeAttributeTypeId]" &
                        " INNER JOIN dbo.[ProductCodeMask] ON [dbo].[ProductCodeAttributeToMask].[ProductCodeMaskId] = dbo.[ProductCodeMask].[ProductCodeMaskId]"
                groupbySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        wheresql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, wheresql, orderBySql, groupbySql)
    End Function

#End Region

#Region " FetchDataSet "

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws SystemException; only remote
    ''' clients can get a DataSet here.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

#End Region

#Region " PerformGenericOperation "

    ''' <summary>
    ''' Locally no method names are defined, so the call returns False with errmsg naming the method
    ''' and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: remote clients go to the provider, and locally every name
    ''' returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppService, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region " ListAsProductCodeAttributeToMasks "

    Public Function ListAsProductCodeAttributeToMasks() As List(Of ProductCodeAttributeToMask)
        ' Passes Nothing as the filter, so unlike ProductCodeAttributeToMasks() no default
        ' DeletedDate parameter is supplied to Data.CreateCommand.
        Return ListAsProductCodeAttributeToMasks(Nothing)
    End Function
    ''' <summary>
    ''' Same loading as the IQueryable version but returns the List itself; each element is its own
    ''' instance sharing this object's sysArgs and transaction.
    ''' </summary>
    Private Function ListAsProductCodeAttributeToMasks(ByVal filterArgs As IFilterArguments) As List(Of ProductCodeAttributeToMask)
        Dim productCodeAttributeToMasks As New List(Of ProductCodeAttributeToMask)
        Dim sql As String = "SELECT  ProductCodeAttributeToMaskId, ProductCodeAttributeId, ProductCodeAttributeTypeId, ProductCodeMaskId, Characters, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask]"
        Dim orderBy As String = String.Empty
        Dim oRec As ProductCodeAttributeToMask
        Dim dt As DataTable

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In dt.Rows
            oRec = New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)
            oRec.OpenRecordByDataRow(row)
            productCodeAttributeToMasks.Add(oRec)
        Next
        Return productCodeAttributeToMasks
    End Function


#End Region

#Region " ProductCodeAttributeToMasksByProductCodeAttributeId"

    ''' <summary>
    ''' The four ByProductCodeAttributeId methods build the same filter, DeletedDate "&gt;=" the
    ''' given date plus an attribute id equality, on top of the filter the constructor created. They
    ''' differ only in output: objects, list DataTable, List or combo table.
    ''' </summary>
    Public Function ProductCodeAttributeToMasksByProductCodeAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeId("=") = value
        End With
        Return ProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function ListAsDataTableByProductCodeAttributeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductCodeAttributeToMasksByProductCodeAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeId("=") = value
        End With
        Return ListAsProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductCodeAttributeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " ProductCodeAttributeToMasksByProductCodeAttributeTypeId"

    ''' <summary>
    ''' Same filter shape as the attribute-id group, matching the attribute type id instead.
    ''' </summary>
    Public Function ProductCodeAttributeToMasksByProductCodeAttributeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeTypeId("=") = value
        End With
        Return ProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function ListAsDataTableByProductCodeAttributeTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductCodeAttributeToMasksByProductCodeAttributeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeTypeId("=") = value
        End With
        Return ListAsProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductCodeAttributeTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " ProductCodeAttributeToMasksByProductCodeMaskId"

    ''' <summary>
    ''' Same filter shape, matching the mask id; results follow the same query shapes as the
    ''' unfiltered methods, so FetchList-style INNER JOIN rules do not apply here.
    ''' </summary>
    Public Function ProductCodeAttributeToMasksByProductCodeMaskId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeMaskId("=") = value
        End With
        Return ProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function ListAsDataTableByProductCodeMaskId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeMaskId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductCodeAttributeToMasksByProductCodeMaskId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeMaskId("=") = value
        End With
        Return ListAsProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductCodeMaskId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeMaskId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " ProductCodeAttributeToMasksByDeletedDate"

    ''' <summary>
    ''' Filter only on DeletedDate "&gt;=" the given value, with no foreign-key condition.
    ''' </summary>
    Public Function ProductCodeAttributeToMasksByDeletedDate(ByVal value As Date) As IQueryable(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductCodeAttributeToMasksByDeletedDate(ByVal value As Date) As List(Of ProductCodeAttributeToMask)
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsProductCodeAttributeToMasks(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " RecordCountByProductCodeAttributeId "

    ''' <summary>
    ''' The RecordCountBy methods reuse the same DeletedDate "&gt;=" plus equality filters as the
    ''' list methods and hand them to the base RecordCount.
    ''' </summary>
    Public Function RecordCountByProductCodeAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " RecordCountByProductCodeAttributeTypeId "

    Public Function RecordCountByProductCodeAttributeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeAttributeTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " RecordCountByProductCodeMaskId "

    Public Function RecordCountByProductCodeMaskId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductCodeMaskId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " RecordCountByDeletedDate "

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " New "

    ''' <summary>
    ''' The base parameterless constructor runs implicitly; the other overloads pass sysArgs and
    ''' transaction to the base.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the name used in messages and UsesDeletedDate, matching
    ''' the DeletedDate column this class maintains.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect "

    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list and order as FieldNames.OpenRecordSelect, the list loaders and
        ' mDataTableInit; changing one means changing all.
        Return "SELECT  ProductCodeAttributeToMaskId, ProductCodeAttributeId, ProductCodeAttributeTypeId, ProductCodeMaskId, Characters, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask]"
    End Function

#End Region

#Region " RecordData "

    ''' <summary>
    ''' The setter creates the row through NewData if none exists, copies the values in, then
    ''' derives OldId, mbIsNew and RecordIsDeleted from them. For example, incoming identity 15
    ''' gives OldId 15 and mbIsNew False, so the next save updates row 15.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            ' CInt throws if the incoming data leaves the identity as DBNull, so the dictionary
            ' must supply an id, with 0 meaning new.
            mbIsNew = CBool(CInt(mDataRow("ProductCodeAttributeToMaskId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>
    ''' Column defaults define a blank record: identity 0 means new; attribute and type -1 mean
    ''' unset and trigger AddNew in the related properties; mask 0; empty Characters; DeletedDate
    ''' EmptyDateValue; CreatedDateTime has no default and starts as DBNull; timestamp Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("ProductCodeAttributeToMaskId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(ProductCodeAttributeToMask.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ProductCodeAttributeTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ProductCodeMaskId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("Characters", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Joins each link to its mask and filters on the mask id plus the constructor's default
    ''' DeletedDate parameter. No ORDER BY is given, so rows come back in server order. DirectCast
    ''' throws InvalidCastException if FetchList returns anything other than a DataTable.
    ''' </summary>
    Public Function FetchMaskDataForCodeGeneration(productCodeMaskId As Integer) As DataTable
        Dim filterArgs = New ProductCodeAttributeToMask.FilterArguments()
        filterArgs.ProductCodeMaskId("=") = productCodeMaskId
        Dim sql As String = "SELECT dbo.ProductCodeMask.ProductCodeMaskId, dbo.ProductCodeMask.ProductCodeFieldTypeId" +
                            ", dbo.ProductCodeAttributeToMask.ProductCodeAttributeId" +
                            ", dbo.ProductCodeAttributeToMask.ProductCodeAttributeTypeId" +
                            ", dbo.ProductCodeAttributeToMask.Characters" +
                            " FROM dbo.ProductCodeMask INNER JOIN dbo.ProductCodeAttributeToMask ON dbo.ProductCodeMask.ProductCodeMaskId = dbo.ProductCodeAttributeToMask.ProductCodeMaskId"
        Dim groupbySql As String = ""
        Dim wheresql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return DirectCast(FetchList(filterArgs, sql, wheresql, "", groupbySql), DataTable)
    End Function

#Region "Validation"

    ''' <summary>
    ''' Attribute id 13 takes a separate branch in which the type id is rejected only when exactly 0
    ''' and Characters is not checked. For any other attribute, a type id of 0 or below is rejected
    ''' and a non-empty Characters must be numeric. For example, attribute 5 with type 0 and
    ''' Characters "ab" gives two errors, while attribute 13 with type -1 and "ab" gives none.
    ''' </summary>
    Public Overrides Function ValidateRecord() As Generic.List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If ProductCodeAttributeId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product Code Attribute must be specified."))
        End If

        If ProductCodeAttributeId = 13 Then
            If ProductCodeAttributeTypeId = 0 Then
                errors.Add(New ValidateRecordResult("ProductCodeAttributeTypeId", "Product Code Attribute Type must be specified."))
            End If
        Else
            If ProductCodeAttributeTypeId <= 0 Then
                errors.Add(New ValidateRecordResult("ProductCodeAttributeTypeId", "Product Code Attribute Type must be specified."))
            End If
            If String.IsNullOrEmpty(Characters) = False Then
                If IsNumeric(Characters) = False Then
                    errors.Add(New ValidateRecordResult("Characters", "Characters must be number when not using the Free Text attribute."))
                End If
            End If
        End If

        If ProductCodeMaskId <= 0 Then
            errors.Add(New ValidateRecordResult("ProductCodeMaskId", "Product Code Mask must be specified."))
        End If

        Return errors
    End Function

#End Region


    ''' <summary>
    ''' Each property stores a condition as table, column, DbType, value and the operator given in
    ''' parentheses, for example .DeletedDate("&gt;=") = d. Getters read the stored value back with
    ''' a fallback of 0, "" or Nothing and do not use the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Id "

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeAttributeToMaskId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeAttributeToMaskId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductCodeAttributeId "

        Public Property ProductCodeAttributeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductCodeAttributeToMask.TABLE_NAME, ProductCodeAttributeToMask.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, ProductCodeAttributeToMask.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


#End Region

#Region " ProductCodeAttributeTypeId "

        Public Property ProductCodeAttributeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeAttributeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeAttributeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property


#End Region

#Region " ProductCodeMaskId "

        Public Property ProductCodeMaskId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeMaskId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "ProductCodeMaskId", DbType.Int32, value, arithOperator)
            End Set
        End Property


#End Region

#Region " Characters "

        Public Property Characters(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductCodeAttributeToMask.TABLE_NAME, "Characters", "")
            End Get
            Set(value As String)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "Characters", DbType.String, value, arithOperator)
            End Set
        End Property


#End Region

#Region " DeletedDate "

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductCodeAttributeToMask.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange instead of a
        ''' single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductCodeAttributeToMask.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


#End Region

#Region " CreatedDateTime "

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductCodeAttributeToMask.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Same range helper, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductCodeAttributeToMask.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


#End Region

#Region " ConcurTimeStamp "

        ''' <summary>
        ''' Typed as DbType.Binary; IsTimeStampCurrent uses it to match the in-memory timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductCodeAttributeToMask.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(ProductCodeAttributeToMask.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new FilterArguments carries the default DeletedDate parameter, so every filter in
        ''' this class starts with it unless ClearFilterParameters runs afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ProductCodeAttributeToMask.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Id and ProductCodeAttributeToMaskId hold the same column name.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ProductCodeAttributeToMaskId"
        Public Const ProductCodeAttributeToMaskId As String = "ProductCodeAttributeToMaskId"
        Public Const ProductCodeAttributeId As String = "ProductCodeAttributeId"
        Public Const ProductCodeAttributeTypeId As String = "ProductCodeAttributeTypeId"
        Public Const ProductCodeMaskId As String = "ProductCodeMaskId"
        Public Const Characters As String = "Characters"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Identical to the string GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductCodeAttributeToMaskId, ProductCodeAttributeId, ProductCodeAttributeTypeId, ProductCodeMaskId, Characters, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeAttributeToMask]"

        ''' <summary>
        ''' Column order matches mDataTableInit and the SELECT strings; GetFieldNames and
        ''' InitDataRow both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                    ProductCodeAttributeToMaskId,
                    ProductCodeAttributeId,
                    ProductCodeAttributeTypeId,
                    ProductCodeMaskId,
                    Characters,
                    DeletedDate,
                    CreatedDateTime,
                    ConcurTimeStamp
            }
        End Function

    End Class


End Class
