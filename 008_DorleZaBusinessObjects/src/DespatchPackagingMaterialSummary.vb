''' <summary>
''' One row of DespatchPackagingMaterialSummary, holding the quantity, charge rate and GST flag of
''' one packaging material on one despatch. Save, delete and list calls go either through
''' DalvaVanProvider or straight to SQL, depending on the client type.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class DespatchPackagingMaterialSummary
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Serves as the column name for PackagingMaterialId in the data row, the insert parameter and
    ''' the FilterArguments property, and also as the find and display member, so renaming it
    ''' renames that column in all of those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialId"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord puts into its "Unable to
    ''' delete" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Despatch Packaging Material Summary"

    ''' <summary>
    ''' The RadPropertyKey attributes and every FilterArguments property use this to qualify
    ''' columns. The SQL strings in this class spell the table name out on their own, so a rename
    ''' has to touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchPackagingMaterialSummary]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this to the error list when IsTimeStampCurrent reports that
    ''' the stored row version no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Names the row-version column. SaveRecord copies the returned version into this column after
    ''' a successful write, and IsTimeStampCurrent queries the database only when the name is
    ''' non-empty.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = "ConcurTimeStamp"

    ''' <summary>
    ''' ListAsDataTable uses this for clients other than WindowsApp and WebApp. It returns the key
    ''' and the raw material id under the heading "Packaging Material", not the material's
    ''' description, which only the combo and FetchList queries join in.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchPackagingMaterialSummaryId, PackagingMaterialId As [Packaging Material] FROM [dbo].[DespatchPackagingMaterialSummary]"

    ''' <summary>
    ''' The leading space matters because this text is appended after other SQL.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialId"

    ''' <summary>
    ''' Returns this class's own FilterArguments, whose constructor adds the default deleted-date
    ''' parameter, so filters the base class creates through this method carry the same deleted-date
    ''' condition as those built here.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property picked up from a filter expression to its database column, turning ID into
    ''' the key column DespatchPackagingMaterialSummaryId. Any other member, including the
    ''' PackagingMaterial and Despatch navigation properties, raises NotSupportedException with the
    ''' member name. For example, a member named Quantity yields "Quantity", while one named
    ''' Despatch throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case NameOf(ID)
                Return NameOf(FieldNames.DespatchPackagingMaterialSummaryId)
            Case NameOf(PackagingMaterialId)
                Return NameOf(FieldNames.PackagingMaterialId)
            Case NameOf(DespatchId)
                Return NameOf(FieldNames.DespatchId)
            Case NameOf(Quantity)
                Return NameOf(FieldNames.Quantity)
            Case NameOf(ChargeRate)
                Return NameOf(FieldNames.ChargeRate)
            Case NameOf(GstApplicable)
                Return NameOf(FieldNames.GstApplicable)
            Case NameOf(DeletedDate)
                Return NameOf(FieldNames.DeletedDate)
            Case NameOf(CreatedDateTime)
                Return NameOf(FieldNames.CreatedDateTime)
            Case NameOf(ConcurTimeStamp)
                Return NameOf(FieldNames.ConcurTimeStamp)
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A record shows as its packaging material id, so one with PackagingMaterialId 17 prints as
    ''' "17".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is built from PackagingMaterialId alone. Two rows that use material 17 on different
    ''' despatches give the same description "17", and a blank row after AddNew gives "-1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sRet As New System.Text.StringBuilder
            If sRet.Length > 0 Then
                sRet.Append(", ")
            End If
            sRet.Append(PackagingMaterialId.ToString)
            Return sRet.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both point at the material id column, while ValueMember and
    ''' PrimaryKeyFieldName point at the summary key, so a bound list shows material ids but hands
    ''' back summary ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.DespatchPackagingMaterialSummaryId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.DespatchPackagingMaterialSummaryId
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
    ''' A DBNull key reads as 0, the same value mDataTableInit gives a fresh row, and OpenRecord and
    ''' DeleteRecord treat 0 as "no record specified". The setter turns Nothing into DBNull, so the
    ''' column receives DBNull rather than a null reference.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.DespatchPackagingMaterialSummaryId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.DespatchPackagingMaterialSummaryId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.DespatchPackagingMaterialSummaryId) = DBNull.Value
            Else
                mDataRow(FieldNames.DespatchPackagingMaterialSummaryId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter casts the column with CInt, which throws on DBNull. A row from AddNew holds the
    ''' -1 default from mDataTableInit, so it reads -1 until a material is chosen.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Material")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.PackagingMaterialId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required")> _
       <System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterials")> _
       <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
       Public Property PackagingMaterialId() As Integer
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached PackagingMaterial instance for the navigation property below. It is created once and
    ''' reloaded when the id changes.
    ''' </summary>
    Private _packagingMaterial As DorleZa.BusinessObjects.PackagingMaterial
    ''' <summary>
    ''' Builds the instance on first use with this object's system arguments and transaction, then
    ''' reloads it only when its ID differs from PackagingMaterialId. If the cache holds 5 and
    ''' PackagingMaterialId is now 8, OpenRecord(8) runs; if the id is -1, AddNew blanks the cached
    ''' object instead. A failed open clears the cache and throws, so the next access starts again
    ''' from a new instance.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As DorleZa.BusinessObjects.PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New DorleZa.BusinessObjects.PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If CInt(.ID) <> PackagingMaterialId Then
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim resUsedBy As Torvovia.Interfaces.IMethodResult
                        resUsedBy = .OpenRecord(PackagingMaterialId)
                        If resUsedBy.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterial = Nothing
                            ' The With block keeps the reference it began with, so
                            ' ClassNameAsWords is still read from the failed instance after the
                            ' field has been set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resUsedBy.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    ''' <summary>
    ''' Like PackagingMaterialId, this holds -1 after AddNew and throws on DBNull. ValidateRecord
    ''' rejects both -1 and 0, and SaveCheckedListData fills it with the parent id.
    ''' </summary>
    <System.ComponentModel.DisplayName("Despatch")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.DespatchId)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch is required")> _
       <System.ComponentModel.DataAnnotations.UIHint("DDLDespatchs")> _
       <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
       Public Property DespatchId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.DespatchId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DespatchId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached Despatch instance, kept in step with DespatchId by the property below.
    ''' </summary>
    Private _despatch As DorleZa.BusinessObjects.Despatch
    ''' <summary>
    ''' Follows the same pattern as PackagingMaterial: created lazily with the shared transaction,
    ''' reloaded when its ID and DespatchId disagree, blanked when DespatchId is -1, and dropped
    ''' with an ApplicationException when the open fails.
    ''' </summary>
    Public ReadOnly Property Despatch() As DorleZa.BusinessObjects.Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New DorleZa.BusinessObjects.Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim resUsedBy As Torvovia.Interfaces.IMethodResult
                        resUsedBy = .OpenRecord(DespatchId)
                        If resUsedBy.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resUsedBy.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord rejects only exactly zero here, so a negative quantity such as -2 passes
    ''' validation and is saved as given.
    ''' </summary>
    <System.ComponentModel.DisplayName("Quantity")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.Quantity)> _
    <System.ComponentModel.DataAnnotations.StringLength(12)> _
       <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
       Public Property Quantity() As Decimal
        Get
            Return CDec(mDataRow(FieldNames.Quantity))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Quantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord does not check this, so a rate of 0 is accepted. FetchList multiplies it by
    ''' Quantity in SQL to give the Total column; for example, a rate of 2.50 and a quantity of 4
    ''' give 10.00.
    ''' </summary>
    <System.ComponentModel.DisplayName("Charge Rate")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.ChargeRate)> _
    <System.ComponentModel.DataAnnotations.StringLength(12)> _
       Public Property ChargeRate() As Decimal
        Get
            Return CDec(mDataRow(FieldNames.ChargeRate))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.ChargeRate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False from mDataTableInit and is sent as a Boolean parameter on insert.
    ''' </summary>
    <System.ComponentModel.DisplayName("Gst Applicable")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.GstApplicable)> _
       <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
       Public Property GstApplicable() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.GstApplicable))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.GstApplicable) = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter casts with CDate, so the column must hold a date. AddNew and the column default
    ''' both fill it with EmptyDateValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.DeletedDate)> _
       <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is folded into EmptyDateValue so both spellings of "not deleted" are
            ' stored the same way, and the next line derives RecordIsDeleted from the stored
            ' value. Setting DeletedDate to Date.Now marks the record deleted; setting
            ' Date.MinValue clears the flag.
            If Value = Date.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps Date.Now and loads fill it from the database. The INSERT
    ''' statement does not list this column, so SaveRecord does not write the value AddNew sets. A
    ''' DBNull value reads as Date.MinValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.CreatedDateTime)> _
       <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The row version used for optimistic concurrency. An update sends it in and compares it in
    ''' the WHERE clause, and each successful save replaces it with the version the database
    ''' returns. DBNull reads as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
       <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
       Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole data row with one from CreateDataRow, which carries the mDataTableInit
    ''' defaults: key 0, both ids -1, quantity and rate 0. OldId is reset so a later save inserts
    ''' rather than updates. The cached PackagingMaterial and Despatch objects are left as they are;
    ''' their properties reload or blank them on the next read when their ID differs from the -1
    ''' ids.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the object new, so the next SaveRecord
    ''' inserts a copy. The old ConcurTimeStamp stays in the row, but for an insert the timestamp
    ''' parameter is output-only, so that value is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.DespatchPackagingMaterialSummaryId) = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull means no record. Otherwise the value is cast with CInt, so Nothing becomes 0 and a
    ''' non-numeric value throws. The lookup runs through a new FilterArguments that also carries
    ''' the constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim fArgs As New FilterArguments
            With fArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(fArgs)
        End If
    End Function

    ''' <summary>
    ''' A throwaway instance supplies an empty row with this class's columns and defaults. The base
    ''' overload then gets the caller's row, that template row and the field list together.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As System.Data.DataRow
        newDataRow = (New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction).mDataTable.NewRow)
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup and asks for the key as an Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the nine column names in the same order as the SELECT lists in this class.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without a query, and 0 is what a row fresh from AddNew holds. Any
    ''' other value is cast with CInt, so a non-numeric value throws InvalidCastException instead of
    ''' returning a failed result.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, _
                                      "Unable to open record where Id has not been specified.")
        Else

            Dim fArgs As New FilterArguments
            With fArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(fArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' saveAction is fixed before anything runs because a successful insert sets mbIsNew to False,
    ''' and the broadcast at the end must still report NewObject.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim resSaveRecord As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim saveAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.NewObject
        Else
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateObject
        End If

        ' WindowsApp and WebApp clients hand the whole operation to DalvaVanProvider. Only other
        ' client types run the SQL in this class.
        Select Case mSysArgs.ClientType
            ' ValidateRecord, the timestamp check and ReOpenRequired are not touched in this
            ' branch. Success depends only on the provider's return value, and the broadcast
            ' happens only after it returns True.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Dim resSave As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resSave.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(saveAction, ID)
                    End If
                    resSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    resSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return resSave
            Case Else

                ' Cleared first so the flag reflects this save only. It is set again when the
                ' write touches no row.
                Me.ReOpenRequired = False

                ' Field checks run first, and the database timestamp check adds to the same list,
                ' so both kinds of error come back together. Any error stops the save before SQL
                ' is built.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                Else

                    Try
                        Dim myDbCommand As Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE's WHERE found no row with OldId and
                        ' the loaded timestamp, because another user deleted or changed the row.
                        ' The caller gets RecordDeleted, and ReOpenRequired tells it to reload
                        ' before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordDeleted)
                        End If
                        If mbIsNew Then
                            ' The insert batch puts SCOPE_IDENTITY into the ReturnId output
                            ' parameter. This is the new key, so ID reads 0 up to this point.
                            mDataRow(FieldNames.DespatchPackagingMaterialSummaryId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        If ConcurTimeStampFieldName.Length > 0 Then
                            ' Copying the new row version back lets the next update's WHERE clause
                            ' match. Without it, the following save would affect no row and report
                            ' RecordDeleted.
                            mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If
                        ' The audit runs while the row still holds both original and current
                        ' versions. AcceptChanges afterwards discards the original versions, so
                        ' moving the audit below it would change what the row shows the audit.
                        SaveRecordAudit(saveAction)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(saveAction, ID)
                        End If
                        ' OldId now follows the saved key. CreateUpdateDbCommand uses it as
                        ' @WhereId, and IsTimeStampCurrent uses it as the id for the next save.
                        OldId = ID
                        mbIsNew = False
                        resSaveRecord.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        resSaveRecord = New Torvovia.Core.MethodResult( _
                            "Error Saving Despatch Packaging Material Summary", _
                            ex)
                    End Try
                    Return resSaveRecord
                End If
        End Select
    End Function

    ''' <summary>
    ''' Brings the rows for one despatch in line with a checked list of material ids. With parentId
    ''' 12, checked {3, 5} and unchecked {7}, rows (12, 3) and (12, 5) are added when missing and
    ''' row (12, 7) is deleted when present. Each insert reuses this object through AddNew, so its
    ''' current row is replaced.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, _
                                                  checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            ' Web and Windows clients pass all the arguments to the provider and get back its
            ' success flag and error text.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Dim resSave As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resSave.ErrorMessage) Then
                    resSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    resSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return resSave
            Case Else
                ' CInt throws when parentId is not numeric. One FilterArguments is cleared and
                ' refilled for each id. The loops stop at the first failed save or delete and
                ' return that result, leaving earlier inserts and deletes in place. Empty arrays
                ' skip the loops and yield Success, while Nothing arrays throw on Length.
                Dim parentIdValue As Integer = CInt(parentId)
                Dim f As FilterArguments
                f = New FilterArguments
                With f
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .DespatchId("=") = parentIdValue
                        .PackagingMaterialId("=") = value

                        ' Only a missing despatch and material pair is inserted, so a checked id
                        ' that already has a row keeps its quantity, rate and GST flag.
                        If Not RecordExists(f) Then
                            Me.AddNew()
                            Me.DespatchId = parentIdValue
                            Me.PackagingMaterialId = value
                            Dim resSave As Torvovia.Interfaces.IMethodResult
                            ' Saved with broadCastEvents False, so the inserts raise no events.
                            ' SaveRecord validates each row first, so a row that fails
                            ' ValidateRecord stops the loop here with its validation result.
                            resSave = Me.SaveRecord(False)
                            If resSave.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return resSave
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .DespatchId("=") = parentIdValue
                        .PackagingMaterialId("=") = value
                        If RecordExists(f) Then
                            ' EnforceDelete is set on this object and not reset afterwards. It
                            ' still applies to later deletes through this instance, including
                            ' GetDeleteFilterArguments and the provider's DeleteRecord call.
                            EnforceDelete = True
                            Dim resSave As Torvovia.Interfaces.IMethodResult
                            ' Deletes every row matching the despatch and material pair, without
                            ' broadcasting and with warnings ignored.
                            resSave = Me.DeleteRecordsByFilterArguments(f, False, True)
                            If resSave.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return resSave
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type comes from mbIsNew, while bIsInsert only decides the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Data.Common.DbCommand
        Dim myDbCommand As Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("INSERT INTO [dbo].[DespatchPackagingMaterialSummary](")
        strSql.Append(FieldNames.PackagingMaterialId)
        strSql.Append(", " & FieldNames.DespatchId)
        strSql.Append(", " & FieldNames.Quantity)
        strSql.Append(", " & FieldNames.ChargeRate)
        strSql.Append(", " & FieldNames.GstApplicable)
        strSql.Append(", " & FieldNames.DeletedDate)
        strSql.Append(") VALUES(")
        strSql.Append(" @PackagingMaterialId")
        strSql.Append(", @DespatchId")
        strSql.Append(", @Quantity")
        strSql.Append(", @ChargeRate")
        strSql.Append(", @GstApplicable")
        strSql.Append(", @DeletedDate")
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary] WHERE DespatchPackagingMaterialSummaryId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("UPDATE [dbo].[DespatchPackagingMaterialSummary] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE DespatchPackagingMaterialSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary] WHERE DespatchPackagingMaterialSummaryId=@WhereId")

        Dim myDbCommand As Data.Common.DbCommand
        myDbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' WhereId comes from OldId, not from ID, so a key changed in the data row does not change
        ' which row the UPDATE targets.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Parameter names must match the @ placeholders in the INSERT text; DISPLAY_FIELDNAME supplies
    ''' the PackagingMaterialId name. The DirectCast to SqlCommand ties this to the SQL Server
    ''' client and throws InvalidCastException for any other command type.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, FieldNames.DespatchId, System.Data.DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, System.Data.DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeRate, System.Data.DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, System.Data.DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        Dim oParameter As System.Data.SqlClient.SqlParameter
        oParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & "ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' An insert has no version yet, so the parameter is output-only. An update also sends the
        ' loaded version in, because the WHERE clause compares against it.
        If bIsInsert Then
            oParameter.Direction = ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = ConcurTimeStamp
        End If
        ' Added for both statements: the insert sets it from SCOPE_IDENTITY and the update from
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Each error is keyed by its column name. For a row straight from AddNew with only Quantity
    ''' set to 3, two errors come back, one for the material and one for the despatch. ChargeRate,
    ''' GstApplicable and DeletedDate are not checked.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim validationErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Both 0 and the -1 column default set by AddNew fail here.
        If Me.PackagingMaterialId = 0 OrElse Me.PackagingMaterialId = -1 Then
            validationErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Material must be specified."))
        End If
        If Me.DespatchId = 0 OrElse Me.DespatchId = -1 Then
            validationErrors.Add(New Torvovia.Core.ValidateRecordResult(DespatchPackagingMaterialSummary.FieldNames.DespatchId, "Despatch must be specified."))
        End If
        ' Only an exact zero fails. The default from mDataTableInit is 0, so a quantity has to be
        ' set before a new row saves.
        If Me.Quantity = CDec(0) Then
            validationErrors.Add(New Torvovia.Core.ValidateRecordResult(DespatchPackagingMaterialSummary.FieldNames.Quantity, "Quantity must be specified."))
        End If

        Return validationErrors
    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of returning a new one, so SaveRecord sees field and
    ''' concurrency errors in one list. Because it is Overridable, a subclass can add further
    ''' database checks here.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Looks up the row by OldId together with the version this object holds and hands that filter
    ''' to the base overload. With an empty column name, it reports True without a query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ConcurTimeStampFieldName.Length = 0 Then
            Return True
        Else
            Dim myFilterArgs As New FilterArguments
            With myFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(myFilterArgs)
        End If
    End Function

    ''' <summary>
    ''' value.Equals(0) matches a boxed Integer zero; a zero of another type, such as a Long, does
    ''' not match and goes on to the lookup. A Nothing value throws NullReferenceException here.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where DespatchPackagingMaterialSummaryId has not been specified.")
        Else
            Dim resDelete As Torvovia.Interfaces.IMethodResult
            Select Case mSysArgs.ClientType
                Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                    resDelete = New Torvovia.Core.MethodResult

                    ' The provider gets EnforceDelete along with the id, and the broadcast follows
                    ' only its success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resDelete.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteObject, value)
                        End If
                        resDelete.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Else
                        resDelete.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                    End If
                    Return resDelete
                Case Else

                    Try
                        ' Loads the row into this object and replaces whatever it held, so
                        ' DeletedDate and the audit below refer to the record being deleted.
                        resDelete = OpenRecord(value)
                        ' A record whose DeletedDate is earlier than the server date is treated as
                        ' already deleted. It returns Success after a successful open,
                        ' unless EnforceDelete is set.
                        If resDelete.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                        End If
                        If resDelete.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return resDelete
                        End If
                        ' The OK check runs with warnings ignored, whatever ignoreWarnings the
                        ' caller passed. The caller's ignoreWarnings goes on to DeleteChildren
                        ' instead.
                        resDelete = DeleteRecordOK(value, True)
                        If resDelete.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return resDelete
                        End If
                        ' Children go before the row itself, so a failed child delete leaves the
                        ' row untouched.
                        resDelete = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If resDelete.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            Return resDelete
                        End If


                        Dim fArgs As New DorleZa.BusinessObjects.DespatchPackagingMaterialSummary.FilterArguments
                        With fArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                            ' The delete command comes from the base CreateDeleteDbCommand with
                            ' the id filter, and its affected-row count is not checked.
                            ' RecordIsDeleted, the audit and the broadcast follow only after it
                            ' has run without an exception.
                            Using myDbCommand As Data.Common.DbCommand = CreateDeleteDbCommand(fArgs)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                            End Using
                            RecordIsDeleted = True
                            DeleteRecordAudit()
                            If broadCastEvents Then
                                Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteObject, value)
                            End If

                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                        End With
                    Catch ex As Exception
                        ' A SqlException with error number 547 is reported with the foreign-key
                        ' constraint message. Any other exception gets the generic message.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else

                            Return New Torvovia.Core.MethodResult("Error Deleting 'Despatch Packaging Material Summary' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If
    End Function
    ''' <summary>
    ''' Starts from a Fail result. Web and Windows clients let the provider fill the error and
    ''' warning messages and decide the result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, _
                                    ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim resDelOK As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp, _
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resDelOK.ErrorMessage, resDelOK.WarningMessage, ignoreWarnings) Then
                    resDelOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    resDelOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If
                Return resDelOK

            ' Other clients decide in this order: an error message refuses the delete whatever
            ' ignoreWarnings says. With ignoreWarnings set, a fresh Success is returned. Otherwise
            ' a warning message refuses the delete, and no message gives Success.
            Case Else
                Dim sAzName As String = ClassNameAsWords


                If Len(resDelOK.ErrorMessage) > 0 Then
                    Return resDelOK
                Else
                    If ignoreWarnings Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    ElseIf Len(resDelOK.WarningMessage) > 0 Then
                        Return resDelOK
                    Else
                        resDelOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                        Return resDelOK
                    End If
                End If
        End Select

    End Function


    ''' <summary>
    ''' Passes a fresh instance, built from the system arguments alone and without this object's
    ''' transaction, to the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New DespatchPackagingMaterialSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a FilterArguments with only its constructor's default deleted-date parameter, so the
    ''' rows removed are those that default allows. No events are broadcast, and warnings are not
    ''' ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim fArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes nothing and reports Success. DeleteRecord calls it between DeleteRecordOK and the
    ''' row delete, so child deletions for this table would belong here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, _
                                      broadCastEvents As Boolean, _
                                      ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim resDeleteChildren As Torvovia.Interfaces.IMethodResult


        Try
            resDeleteChildren = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            resDeleteChildren = New Torvovia.Core.MethodResult("Error deleting child records for Despatch Packaging Material Summary", ex)
        End Try
        Return resDeleteChildren
    End Function
    ''' <summary>
    ''' With EnforceDelete set, the parameters the constructor added are cleared before the caller
    ''' adds its condition. Otherwise the default deleted-date parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim sFilterArgs As New FilterArguments
        If EnforceDelete Then
            sFilterArgs.ClearFilterParameters()
        End If
        Return sFilterArgs
    End Function
    ''' <summary>
    ''' Adds PackagingMaterialId = value on top of the filter from GetDeleteFilterArguments and
    ''' passes the broadcast and warning flags to the base unchanged.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim sFilterArgs As FilterArguments = GetDeleteFilterArguments()
        sFilterArgs.PackagingMaterialId("=") = value
        Return DeleteRecordsByFilterArguments(sFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same as the material variant, keyed on DespatchId, so a call with 12 targets the rows of
    ''' despatch 12 that the filter allows.
    ''' </summary>
    Public Function DeleteRecordsByDespatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim sFilterArgs As FilterArguments = GetDeleteFilterArguments()
        sFilterArgs.DespatchId("=") = value
        Return DeleteRecordsByFilterArguments(sFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Works on a separate instance, so this object's row is untouched. The record must open and
    ''' save successfully, or an InvalidOperationException carries the error text. DeletedDate is
    ''' set to EmptyDateValue, and its setter also clears RecordIsDeleted.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim myDespatchPackagingMaterialSummary As New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)


            Dim res As Torvovia.Interfaces.IMethodResult
            res = myDespatchPackagingMaterialSummary.OpenRecord(value)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(res.ErrorMessage)
            End If
            ' The time handed to ReActivateChildRecords is the stored deletion time less one
            ' minute, read before the date is cleared; a deletion at 10:30 gives 10:29.
            Dim originalDeletedDate As Date = myDespatchPackagingMaterialSummary.DeletedDate.AddMinutes(-1)
            myDespatchPackagingMaterialSummary.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            res = myDespatchPackagingMaterialSummary.SaveRecord
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(res.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
    ''' <summary>
    ''' Has no body, so no child records are reactivated for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Uses a FilterArguments with only its default deleted-date parameter. The result is an
    ''' IQueryable over an in-memory array, so further LINQ runs in memory, not in SQL.
    ''' </summary>
    Public Function DespatchPackagingMaterialSummarys() As IQueryable(Of DespatchPackagingMaterialSummary)
        Return DespatchPackagingMaterialSummarys(New DespatchPackagingMaterialSummary.FilterArguments)
    End Function
    ''' <summary>
    ''' Runs its SQL directly for every client type, unlike ListAsDataTable. Each row is opened into
    ''' a new instance sharing this object's system arguments and transaction, and the empty ORDER
    ''' BY leaves the row order to the database.
    ''' </summary>
    Private Function DespatchPackagingMaterialSummarys(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of DespatchPackagingMaterialSummary)
        Dim summaryList As New List(Of DespatchPackagingMaterialSummary)
        Dim myDespatchPackagingMaterialSummary As DespatchPackagingMaterialSummary
        Dim datRet As DataTable

        Dim sSelectSQL As String = _
            "SELECT  DespatchPackagingMaterialSummaryId, PackagingMaterialId, DespatchId, Quantity, ChargeRate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary]"
        Dim sOrderBySQL As String = String.Empty
        Using myDbCommand As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sOrderBySQL)
            datRet = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In datRet.Rows
            myDespatchPackagingMaterialSummary = New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
            myDespatchPackagingMaterialSummary.OpenRecordByDataRow(dr)
            summaryList.Add(myDespatchPackagingMaterialSummary)
        Next dr
        Return summaryList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New DespatchPackagingMaterialSummary.FilterArguments)
    End Function
    ''' <summary>
    ''' Web and Windows clients get the provider's table. Other clients run LIST_SQL with the WHERE
    ''' built from the filter and the material-id ordering. Any OptionalStringArgument other than an
    ''' empty one throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else


                Dim selectSql As String
                Dim orderBySql As String
                Dim selectSqlTop As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = _
                            LIST_SQL
                        orderBySql = _
                            LIST_SQL_ORDER_BY
                        selectSqlTop = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, sWhereSql, orderBySql, selectSqlTop)

                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DespatchPackagingMaterialSummary.FilterArguments)
    End Function
    ''' <summary>
    ''' Runs for every client type, with no provider branch. The LEFT OUTER JOIN keeps summary rows
    ''' whose material id has no PackagingMaterial row and shows a NULL description for them. Rows
    ''' are sorted by description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim selectSql As String
        Dim selectSqlTop As String
        Dim whereSql As String
        Dim orderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSqlTop = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[DespatchPackagingMaterialSummary].DespatchPackagingMaterialSummaryId As [ID], " & _
                    "[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material] " & _
                    "FROM [dbo].[DespatchPackagingMaterialSummary] " & _
                    " LEFT OUTER JOIN [dbo].[PackagingMaterial] ON [dbo].[DespatchPackagingMaterialSummary].PackagingMaterialId = [dbo].[PackagingMaterial].PackagingMaterialId"
                orderBySql = " ORDER BY dbo.PackagingMaterial.PackagingMaterialDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, selectSqlTop)
    End Function
    ''' <summary>
    ''' Asks the base for the mapped field names, then checks that row is unique in datTable on
    ''' those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim Mappedfields(-1) As String

        Mappedfields = GetMappedFieldNames(Mappedfields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, Mappedfields)
    End Function
    ''' <summary>
    ''' Passes an empty ORDER BY through to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBySQL As String = String.Empty
        Return FetchList(filterArgs, sOrderBySQL)
    End Function
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced with a new one, which brings in the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql As String
        Dim selectSqlTop As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' The INNER JOINs drop summary rows whose material or despatch row is missing,
                ' unlike the combo query's LEFT OUTER JOIN. Total is computed in SQL as ChargeRate
                ' * Quantity, so 2.50 * 4 gives 10.00.
                selectSql = "SELECT [dbo].[DespatchPackagingMaterialSummary].DespatchPackagingMaterialSummaryId AS [ID], " & _
                    "dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], " & _
                    "dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef AS [Despatch], " & _
                    "[dbo].[DespatchPackagingMaterialSummary].Quantity AS [Quantity], [dbo].[DespatchPackagingMaterialSummary].ChargeRate AS [Charge Rate], " & _
                    "[dbo].[DespatchPackagingMaterialSummary].GSTApplicable AS [GST Applicable], " & _
                    "[dbo].[DespatchPackagingMaterialSummary].ChargeRate * [dbo].[DespatchPackagingMaterialSummary].Quantity as Total , " & _
                    "[dbo].[DespatchPackagingMaterialSummary].DeletedDate AS [Deleted Date], [dbo].[DespatchPackagingMaterialSummary].ConcurTimeStamp AS [Concur Time Stamp] " & _
                    "FROM [dbo].[DespatchPackagingMaterialSummary] " & _
                    " INNER JOIN dbo.PackagingMaterial ON [dbo].[DespatchPackagingMaterialSummary].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId]" & _
                    " INNER JOIN dbo.Despatch ON [dbo].[DespatchPackagingMaterialSummary].[DespatchId] = dbo.Despatch.[DespatchID]"

                selectSqlTop = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, selectSqlTop)
    End Function
    ''' <summary>
    ''' Only the provider path returns data. For other clients, every fetch name throws
    ''' NotImplementedException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, _
                                          filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' For other clients, no method name is handled: errmsg names the method and type, and the
    ''' result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, _
                                        szData As String, _
                                        ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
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
    ''' Same dispatch as the string overload, but with a DataSet payload. Other clients get False
    ''' and a message naming the fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
               ByVal dsData As System.Data.DataSet, _
               ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsApp, _
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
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
    ''' Passes Nothing as the filter, unlike DespatchPackagingMaterialSummarys(), which passes a new
    ''' FilterArguments. The default deleted-date parameter is therefore not supplied here.
    ''' </summary>
    Public Function ListAsDespatchPackagingMaterialSummarys() As List(Of DespatchPackagingMaterialSummary)
        Return ListAsDespatchPackagingMaterialSummarys(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row handling as the private DespatchPackagingMaterialSummarys, but returns a
    ''' List instead of an IQueryable.
    ''' </summary>
    Private Function ListAsDespatchPackagingMaterialSummarys(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of DespatchPackagingMaterialSummary)
        Dim summaryList As New List(Of DespatchPackagingMaterialSummary)
        Dim myDespatchPackagingMaterialSummary As DespatchPackagingMaterialSummary
        Dim datRet As DataTable

        Dim sSelectSQL As String = _
            "SELECT  DespatchPackagingMaterialSummaryId, PackagingMaterialId, DespatchId, Quantity, ChargeRate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary]"
        Dim sOrderBySQL As String = String.Empty
        Using myDbCommand As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sOrderBySQL)
            datRet = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In datRet.Rows
            myDespatchPackagingMaterialSummary = New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
            myDespatchPackagingMaterialSummary.OpenRecordByDataRow(dr)
            summaryList.Add(myDespatchPackagingMaterialSummary)
        Next dr
        Return summaryList
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result is cast with DirectCast, so it must be a DataTable.
    ''' Each row is then opened into its own instance.
    ''' </summary>
    Public Function ListAsDespatchPackagingMaterialSummarysWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DespatchPackagingMaterialSummary)
        Dim summaryList As New List(Of DespatchPackagingMaterialSummary)
        Dim myDespatchPackagingMaterialSummary As DespatchPackagingMaterialSummary
        Dim datRet As DataTable

        datRet = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In datRet.Rows
            myDespatchPackagingMaterialSummary = New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
            myDespatchPackagingMaterialSummary.OpenRecordByDataRow(dr)
            summaryList.Add(myDespatchPackagingMaterialSummary)
        Next dr
        Return summaryList
    End Function
    ''' <summary>
    ''' Combines PackagingMaterialId = value with DeletedDate &gt;= deletedDate, so value 8 and a
    ''' date d select rows for material 8 whose DeletedDate is on or after d. The same filter feeds
    ''' the DataTable, List and combo variants below.
    ''' </summary>
    Public Function DespatchPackagingMaterialSummarysByPackagingMaterialId(value As Integer, deletedDate As Date) As IQueryable(Of DespatchPackagingMaterialSummary)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return DespatchPackagingMaterialSummarys(fArgs)
    End Function
    ''' <summary>
    ''' Goes through ListAsDataTable, so Web and Windows clients use the provider, while the
    ''' IQueryable and List variants query SQL directly for every client type.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialId(value As Integer, deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsDespatchPackagingMaterialSummarysByPackagingMaterialId(value As Integer, deletedDate As Date) As List(Of DespatchPackagingMaterialSummary)

        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return ListAsDespatchPackagingMaterialSummarys(fArgs)
    End Function
    ''' <summary>
    ''' Goes through FetchListForComboControl, so the result carries the ID and material description
    ''' columns.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialId(value As Integer, deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return FetchListForComboControl(fArgs)
    End Function
    ''' <summary>
    ''' Uses the same filter pair as the material variants, keyed on DespatchId; despatch 12 with
    ''' date d returns its rows whose DeletedDate is on or after d.
    ''' </summary>
    Public Function DespatchPackagingMaterialSummarysByDespatchId(value As Integer, deletedDate As Date) As IQueryable(Of DespatchPackagingMaterialSummary)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId("=") = value
        End With
        Return DespatchPackagingMaterialSummarys(fArgs)
    End Function
    Public Function ListAsDataTableByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId("=") = value
        End With
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsDespatchPackagingMaterialSummarysByDespatchId(value As Integer, deletedDate As Date) As List(Of DespatchPackagingMaterialSummary)

        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId("=") = value
        End With
        Return ListAsDespatchPackagingMaterialSummarys(fArgs)
    End Function
    Public Function FetchListForComboControlByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId("=") = value
        End With
        Return FetchListForComboControl(fArgs)
    End Function
    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, with no material or despatch condition.
    ''' </summary>
    Public Function DespatchPackagingMaterialSummarysByDeletedDate(value As Date) As IQueryable(Of DespatchPackagingMaterialSummary)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
        End With
        Return DespatchPackagingMaterialSummarys(fArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(fArgs)
    End Function

    Public Function ListAsDespatchPackagingMaterialSummarysByDeletedDate(value As Date) As List(Of DespatchPackagingMaterialSummary)

        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDespatchPackagingMaterialSummarys(fArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(fArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the same two conditions the list variants use.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialId(value As Integer, deletedDate As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return RecordCount(fArgs)
    End Function

    ''' <summary>
    ''' RecordCountByDespatchId(12, d) counts the rows for despatch 12 with DeletedDate on or after
    ''' d.
    ''' </summary>
    Public Function RecordCountByDespatchId(value As Integer, deletedDate As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .DespatchId("=") = value
        End With
        Return RecordCount(fArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(fArgs)
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the display name used in messages and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, _
                                      transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Uses the same column list as FieldNames.OpenRecordSelect and the list queries, matching the
    ''' columns built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DespatchPackagingMaterialSummaryId, PackagingMaterialId, DespatchId, Quantity, ChargeRate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary]"
    End Function
    ''' <summary>
    ''' The getter converts the data row to a dictionary. The setter creates a row through NewData
    ''' when none exists, copies the values in, and then derives OldId, mbIsNew and RecordIsDeleted
    ''' from them. A dictionary whose key is 0 is therefore treated as new, and its next save
    ''' inserts.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' CInt throws on DBNull, so the dictionary has to supply a key value, 0 for a new
            ' record.
            mbIsNew = CInt(mDataRow(FieldNames.DespatchPackagingMaterialSummaryId)) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' The defaults set here are the values AddNew's fresh row starts with. The ValidateRecord
    ''' checks and the -1 tests in the navigation properties rely on them.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.DespatchPackagingMaterialSummaryId, GetType(Integer))
            ' A key of 0 is what OpenRecord refuses and what RecordData reads as a new record.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 marks "no packaging material chosen". ValidateRecord rejects both 0 and -1.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DespatchId, GetType(Integer))
            ' The same -1 marker for the despatch: the Despatch property blanks its cached object
            ' on -1, and ValidateRecord rejects it.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Quantity, GetType(Decimal))
            ' A quantity of 0 fails ValidateRecord, so the default has to be replaced before
            ' saving.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ChargeRate, GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' Rows start undeleted. The DeletedDate getter casts with CDate, so the column needs a
            ' date value rather than DBNull.
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' Has no default, so the column stays DBNull until AddNew or a load fills it, and the
            ' getter reads DBNull as Date.MinValue.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            ' The getter maps DBNull to Nothing, so a row that was never saved reports no version.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
    ''' <summary>
    ''' Each property filters one column of TABLE_NAME, with an operator argument that defaults to
    ''' "="; DespatchId("&gt;=") = 12 passes 12 with "&gt;=" to SetFilter for the DespatchId column.
    ''' The constructor adds a default deleted-date parameter before any caller condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        Public Sub New()
            Me.AddDefaultDeletedDateParameter(DespatchPackagingMaterialSummary.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        ''' <summary>
        ''' Filters the key column, which is why OpenRecord, RecordExists and DeleteRecord all set
        ''' it.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchPackagingMaterialSummaryId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchPackagingMaterialSummaryId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ChargeRate, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ChargeRate, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The "&gt;=" form is the one the By list and count methods use.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent pairs this with Id to ask whether the loaded version is still the
        ''' stored one.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Holds the column-name constants shared by the data row, the SQL and the filters.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and DespatchPackagingMaterialSummaryId name the same key column, and ToArray lists it
        ''' once.
        ''' </summary>
        Public Const Id = "DespatchPackagingMaterialSummaryId"
        Public Const DespatchPackagingMaterialSummaryId = "DespatchPackagingMaterialSummaryId"
        Public Const PackagingMaterialId = "PackagingMaterialId"
        Public Const DespatchId = "DespatchId"
        Public Const Quantity = "Quantity"
        Public Const ChargeRate = "ChargeRate"
        Public Const GstApplicable = "GstApplicable"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' Holds the same text as GetOpenRecordSelect and the list queries. A column added to the
        ''' table needs to go into all of them and into mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchPackagingMaterialSummaryId, PackagingMaterialId, DespatchId, Quantity, ChargeRate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPackagingMaterialSummary]"

        ''' <summary>
        ''' Returns the nine names in SELECT order. GetFieldNames and InitDataRow use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchPackagingMaterialSummaryId, _
                                PackagingMaterialId, _
                                DespatchId, _
                                Quantity, _
                                ChargeRate, _
                                GstApplicable, _
                                DeletedDate, _
                                CreatedDateTime, _
                                ConcurTimeStamp}
        End Function
    End Class

End Class
