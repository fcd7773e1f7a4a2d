<System.Runtime.Serialization.DataContract()> _
Partial Public Class PaymentAccount
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.ICharacteristicParent
    ' This file contains the 'custom' code for the PaymentAccount object

    Public Const DISPLAY_FIELDNAME As String = "PaymentAccountDescription"
    Public Const ClassNameToText As String = "Payment Account"

    Public Const TABLE_NAME As String = "[dbo].[PaymentAccount]"

    'Related objects
    Private _paymentGroup As PaymentGroup

    ''' <summary>
    ''' When set to 'True' skips running the SQL that checks the database to see
    ''' if this record is unique or not. WARNING: Should NEVER be set to 'True'
    ''' unless you KNOW for certain that the record WILL be unique.
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The base class gets this class's filters, so generic queries also start with the default
    ''' DeletedDate condition.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        Return New PaymentAccount.FilterArguments

    End Function

    ''' <summary>
    ''' This maps property names used in filter expressions to column names. Any property not
    ''' listed throws rather than being ignored.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.PaymentAccountId
            Case "PaymentAccountCode"
                Return FieldNames.PaymentAccountCode
            Case "PaymentAccountDescription"
                Return FieldNames.PaymentAccountDescription
            Case "PaymentGroupId"
                Return FieldNames.PaymentGroupId
            Case "IncludeInwardsReceipts"
                Return FieldNames.IncludeInwardsReceipts
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#Region " Object Properties & Methods "
#Region " Standard Property Overrides "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a description that uniquely identifies this object.
    ''' </summary>
    ''' <value>String containing unique description.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is empty at this point, so the result is just the code, which is why
            ' FindMember also points at the code.
            Dim sb As New System.Text.StringBuilder
            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(PaymentAccountCode)
            Return (sb.ToString)
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.PaymentAccountCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PaymentAccountId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PaymentAccountId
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


    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return (MyBase.ObjectHasBeenUpdated)
        End Get
    End Property


    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. OpenRecord and DeleteRecord use 0 to mean no record
            ' specified, and RecordData uses it to mean new.
            If IsDBNull(mDataRow(FieldNames.PaymentAccountId)) Then
                Return (0)
            Else
                Return (mDataRow(FieldNames.PaymentAccountId))
            End If

        End Get
        Set(ByVal Value As Object)

            ' Nothing and DBNull both clear the key, which then reads back as 0 through the
            ' getter.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PaymentAccountId) = DBNull.Value
            Else
                mDataRow(FieldNames.PaymentAccountId) = Value
            End If

        End Set
    End Property
#End Region 'Standard Property Overrides


    ''' <summary>
    ''' New property for unique field PaymentAccountCode.
    ''' </summary>
    ''' <value>Value to assign to PaymentAccountCode</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Code")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "PaymentAccountCode")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property PaymentAccountCode() As String
        Get

            Return (mDataRow(FieldNames.PaymentAccountCode))

        End Get
        Set(ByVal Value As String)

            ' Values are stored trimmed, so "  AB " is saved and compared for uniqueness as
            ' "AB". VB Trim returns "" for Nothing, which the required check then rejects.
            mDataRow(FieldNames.PaymentAccountCode) = Trim(Value)

        End Set
    End Property


    ''' <summary>
    ''' New property for PaymentAccountDescription.
    ''' </summary>
    ''' <value>Value to assign to PaymentAccountDescription</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Description")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "PaymentAccountDescription")> _
    <System.ComponentModel.DataAnnotations.StringLength(100)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property PaymentAccountDescription() As String
        Get

            Return (mDataRow(FieldNames.PaymentAccountDescription))

        End Get
        Set(ByVal Value As String)

            ' Trimmed like the code, so a description of only spaces becomes "" and fails
            ' validation.
            mDataRow(FieldNames.PaymentAccountDescription) = Trim(Value)

        End Set
    End Property


    ''' <summary>
    ''' New property for the foreign table field PaymentGroupId.
    ''' </summary>
    ''' <value>Value to assign to PaymentGroupId</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Payment Group")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "PaymentGroupId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Group is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentGroups")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PaymentGroupId() As Integer
        Get

            Return (mDataRow(FieldNames.PaymentGroupId))

        End Get
        Set(ByVal Value As Integer)

            mDataRow(FieldNames.PaymentGroupId) = Value

        End Set
    End Property
    ''' <summary>
    ''' Related PaymentGroup object.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property PaymentGroup As PaymentGroup
        Get

            ' Make sure the PaymentGroup record that is set matches PaymentGroupId.
            If _paymentGroup Is Nothing Then
                ' The group shares this object's system arguments and transaction, so it reads
                ' inside the same transaction as this account.
                _paymentGroup = New PaymentGroup(mSysArgs, mDbTransaction)
                _paymentGroup.AddNew()
            End If
            With _paymentGroup
                ' The cached group is reloaded whenever PaymentGroupId changes, so it never
                ' lags behind the id.
                If CInt(.ID) <> PaymentGroupId Then
                    ' The column default of -1 means no group chosen, so a blank group is
                    ' supplied instead of a failing open.
                    If PaymentGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim res As Torvovia.Interfaces.IMethodResult = .OpenRecord(PaymentGroupId)
                        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts
                            ' fresh rather than returning a group that failed to load.
                            _paymentGroup = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            '... and return the related record

            Return (_paymentGroup)

        End Get
    End Property


    ''' <summary>
    ''' New property for IncludeInwardsReceipts.
    ''' </summary>
    ''' <value>Value to assign to IncludeInwardsReceipts</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Include Inwards Receipts")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "IncludeInwardsReceipts")> _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property IncludeInwardsReceipts() As Boolean
        Get

            Return (mDataRow(FieldNames.IncludeInwardsReceipts))

        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.IncludeInwardsReceipts) = Value
        End Set
    End Property


    ''' <summary>
    ''' Property for DeletedDate.
    ''' </summary>
    ''' <value>Value to assign to DeletedDate</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return (mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)

            ' A Date of Nothing is DateTime.MinValue. It is mapped to the empty-date constant
            ' so not deleted has one stored form, and RecordIsDeleted follows from it.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value

        End Set
    End Property


    ''' <summary>
    ''' Readonly property for PaymentAccount PaymentAccountCreatedDateTime.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                ' Nothing here is DateTime.MinValue. The column has no default, so rows not
                ' created through AddNew can return it.
                Return Nothing
            Else
                Return (mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property


    ''' <summary>
    ''' Required property for dtspValidate.ConcurTimeStamp.
    ''' </summary>
    ''' <value>Value to assign to ConcurTimeStamp</value>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PaymentAccount]", "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                ' A new record has no stamp until the insert returns one, so callers must
                ' allow for Nothing.
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())

            mDataRow(FieldNames.ConcurTimeStamp) = value

        End Set
    End Property
    Public ReadOnly Property Packs As List(Of Pack)
        Get
            Dim objPack As Pack = New Pack(mSysArgs, mDbTransaction)
            ' The account's CreatedDateTime is passed as the date argument. For an unsaved
            ' record ID is 0, and the date is the one set in AddNew.
            Return (objPack.ListAsPacksByPaymentAccountId(CInt(ID), CreatedDateTime))
        End Get
    End Property
    Public ReadOnly Property PaymentAccountOperationalCosts As List(Of PaymentAccountOperationalCost)
        Get
            Dim objPaymentAccountOperationalCost As PaymentAccountOperationalCost = New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            Return (objPaymentAccountOperationalCost.ListAsPaymentAccountOperationalCostsByPaymentAccountId(CInt(ID), CreatedDateTime))
        End Get
    End Property
    Public ReadOnly Property PaymentAccountPaymentLines As List(Of PaymentAccountPaymentLine)
        Get
            Dim objPaymentAccountPaymentLine As PaymentAccountPaymentLine = New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
            Return (objPaymentAccountPaymentLine.ListAsPaymentAccountPaymentLinesByPaymentAccountId(CInt(ID), CreatedDateTime))
        End Get
    End Property
    Public ReadOnly Property PaymentAccountSubsidys As List(Of PaymentAccountSubsidy)
        Get
            Dim objPaymentAccountSubsidy As PaymentAccountSubsidy = New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
            Return (objPaymentAccountSubsidy.ListAsPaymentAccountSubsidysByPaymentAccountId(CInt(ID), CreatedDateTime))
        End Get
    End Property
    Public ReadOnly Property PaymentInvoices As List(Of PaymentInvoice)
        Get
            Dim objPaymentInvoice As PaymentInvoice = New PaymentInvoice(mSysArgs, mDbTransaction)
            Return (objPaymentInvoice.ListAsPaymentInvoicesByPaymentAccountId(CInt(ID), CreatedDateTime))
        End Get
    End Property
#Region " Adding a New Record "


    Public Overrides Sub AddNew()
        ' The Id property is an alias of the primary key field!
        ' So at this stage Id is 0, because we are adding a NEW record...
        ' ... and it is important that mbIsNew is set True!

        mbIsNew = True
        ' OldId 0 keeps the timestamp check and any later WHERE clause from targeting a
        ' previously loaded row.
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' The insert statement does not write CreatedDateTime. This local value is what the
        ' object reports until the row is reread from the database.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub


#End Region ' Adding a New Record

    ''' <summary>
    ''' Run before saving, but only on the new data. Should be used to set values in the
    ''' new object that must be different to the source.
    ''' </summary>
    ''' <remarks>By default the primary key is set to 0, and the IsNew flag is 
    ''' set to True.</remarks>
    ''' <History>
    ''' </History>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentAccountId) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        ' Leave this code here, as it was added to correct a compiler warning

        Return (MyBase.RecordExists(filterArgs))

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull returns False without running a query.
        If IsDBNull(value) Then
            Return (False)
        End If

        Dim filterArgs As New PaymentAccount.FilterArguments
        With filterArgs
            ' ClearFilterParameters removes the default DeletedDate condition that the
            ' FilterArguments constructor adds. Existence checks by id therefore also match
            ' soft-deleted rows.
            .ClearFilterParameters()
            .Id() = value
        End With
        Return (RecordExists(filterArgs))

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A fresh instance supplies a blank row carrying this table's column defaults, used to
        ' fill the row passed in.
        Dim datRow As System.Data.DataRow = New PaymentAccount(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, datRow, FieldNames.ToArray())

    End Sub



    Public Function GetIdByCode(ByVal value As String) As Integer

        Return (MyBase.GetIdByCode(Of Integer)(value))

    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' Creates filter arguments for the call to the OpenRecordByFilterArguments method.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New PaymentAccount.FilterArguments
        With filterArgs
            ' The default DeletedDate condition is cleared here as well, so OpenRecord can
            ' load a soft-deleted row. ReActivateRecord and the delete path depend on this.
            .ClearFilterParameters()
            .Id() = value
        End With
        Return (OpenRecordByFilterArguments(filterArgs))
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Function OpenRecordByPaymentAccountCode(ByVal paymentAccountCode As String) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New PaymentAccount.FilterArguments
        With filterArgs
            ' With the default condition cleared, this can open a soft-deleted account whose
            ' code matches.
            .ClearFilterParameters()
            .PaymentAccountCode = paymentAccountCode
        End With

        Return (OpenRecordByFilterArguments(filterArgs))

    End Function


    Public Function RecordExistsForPaymentAccountCode(ByVal paymentAccountCode As String) As Boolean

        Dim filterArgs As New PaymentAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' This also counts soft-deleted rows, so a code held by a deleted account still
            ' reports as existing.
            .PaymentAccountCode = paymentAccountCode
        End With
        Return (RecordExists(filterArgs))

    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return (MyBase.SaveRecord())
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim rsAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        If mbIsNew Then

            rsAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add

        Else

            rsAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit

        End If

        ' In client-server modes the provider does the whole save. No local validation,
        ' uniqueness or timestamp check runs here, and the result carries only the provider's
        ' error text.
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase
                ' If we are editing a record then delete it instead on the server...

                Dim mr As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then

                    If broadCastEvents Then Broadcast(rsAction, ID)

                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Else

                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError

                End If

                Return (mr)


        End Select

        ' And finally use a standard Transact-SQL command to save the record...

        ReOpenRequired = False

        ' Validate the object...
        Dim errs As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()

        ' Validation using the database...
        ValidateRecordUsingDatabase(errs)

        ' Return if any errors OR nothing to save...
        If errs.Count > 0 Then

            Return (New Torvovia.Core.MethodResult(errs))

        ElseIf Not (HasChanges) Then

            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

        End If


        ' Save the record...
        Try

            Dim dbSaveRecordCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The update statement filters on both id and ConcurTimeStamp. Zero rows affected
            ' means another save changed the stamp since this row was read. ReOpenRequired
            ' tells the caller to reload before retrying.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbSaveRecordCommand) = 0 Then

                ReOpenRequired = True
                Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError))

            End If

            If mbIsNew Then

                ' If running ms-sql 2008 or older you can use the output parameters rather than first generating the id... 
                mDataRow(FieldNames.PaymentAccountId) = CInt(mDb.GetParameterValue(dbSaveRecordCommand, "ReturnId"))

            End If

            ' The condition is a literal and is always true, so the server's new timestamp
            ' always replaces the local one. Every later update sends it for the concurrency
            ' match.
            If "ConcurTimeStamp".Length > 0 Then

                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbSaveRecordCommand, "ConcurTimeStamp")

            End If

            ' Save the record history for those records that are flagged as being audited...

            SaveRecordAudit(rsAction)

            ' Accept the changes into the database...
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(rsAction, ID)

            ' After a successful save OldId follows ID, so the next update and timestamp check
            ' target the row just written.
            OldId = ID
            mbIsNew = False
            methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

        Catch ex As Exception

            methodResult = New Torvovia.Core.MethodResult("Error Saving Payment Account", ex)

        End Try

        Return (methodResult)

    End Function

    ''' <summary>
    ''' Saves mutliple new or updated records related to a parent record.
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName">Value type name of parent object.</param>
    ''' <param name="parentId">Id value of parent object.</param>
    ''' <param name="checkedValues">List of related records to be assigned (inserted).</param>
    ''' <param name="unCheckedValues">List of related records to be deleted.</param>
    ''' <param name="optionalArgument">Optional custom argument.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, _
        ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        ' In client-server modes the provider handles both lists, and the local insert and
        ' delete loops never run.
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase
                ' If we are editing a record then delete it instead on the server...

                Dim mr As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError
                End If

                Return (mr)

        End Select

        Dim pId As Integer = CInt(parentId)

        Dim filterArgs As New PaymentAccount.FilterArguments

        With filterArgs

            'Insert records for all entries in the checkedValues List...
            For i As Integer = 0 To checkedValues.Length - 1

                Dim relatedId As Integer = CInt(checkedValues.GetValue(i))

                .ClearFilterParameters()

                If Not RecordExists(filterArgs) Then

                    AddNew()

                    ' Now save the record....
                    Dim res As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                        Return (res)

                    End If

                End If

            Next

            ' Delete records for all entries in the unckeckedValues List...
            For i As Integer = 0 To unCheckedValues.Length - 1

                Dim relId As Integer = CInt(unCheckedValues.GetValue(i))

                .ClearFilterParameters()

                ' AN IMPORTANT  difference for deleting, each statement between the .ClearFilterParamters and 
                ' RecordExists(...) method must add a filter and NOT override, BUT must not call DeleteChildren()
                ' for any non-related dependent-child records.
                .Id() = relId

                If RecordExists(filterArgs) Then

                    ' EnforceDelete is not reset afterwards, so later deletes through this
                    ' same instance also run enforced.
                    EnforceDelete = True

                    ' Delete the record, and any related dependent-child records...
                    Dim res As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                        Return (res)

                    End If

                End If

            Next

        End With

        Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return (MyBase.HasChanges)
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
         ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim cmd As System.Data.Common.DbCommand

        If mbIsNew Then

            cmd = CreateInsertDbCommand(myDb)

        Else

            cmd = CreateUpdateDbCommand(myDb)

        End If

        ' The command is chosen by mbIsNew, but parameter direction follows bIsInsert. The
        ' only shown caller passes mbIsNew, which keeps the two consistent.
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return (cmd)

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim insertSql As New System.Text.StringBuilder
        insertSql.Append("INSERT INTO [dbo].[PaymentAccount](")
        insertSql.Append(FieldNames.PaymentAccountCode)
        insertSql.Append(", ").Append(FieldNames.PaymentAccountDescription)
        insertSql.Append(", ").Append(FieldNames.PaymentGroupId)
        insertSql.Append(", ").Append(FieldNames.IncludeInwardsReceipts)
        insertSql.Append(", ").Append(FieldNames.DeletedDate)
        insertSql.Append(") VALUES(")
        insertSql.Append(" @").Append(FieldNames.PaymentAccountCode)
        insertSql.Append(", @").Append(FieldNames.PaymentAccountDescription)
        insertSql.Append(", @").Append(FieldNames.PaymentGroupId)
        insertSql.Append(", @").Append(FieldNames.IncludeInwardsReceipts)
        insertSql.Append(", @").Append(FieldNames.DeletedDate)
        ' SCOPE_IDENTITY gives the id generated by this insert only, not one from another
        ' session. The same batch returns the new row's timestamp so the first update can
        ' match it.
        insertSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccount] WHERE PaymentAccountId= SCOPE_IDENTITY()")

        Return (myDb.GetSqlStringCommand(insertSql.ToString))
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim updateSql As New System.Text.StringBuilder
        updateSql.Append("UPDATE [dbo].[PaymentAccount] SET ")
        updateSql.Append(SaveRecordUpdateSQLGet)
        ' The timestamp condition makes the update affect no rows when the stored stamp
        ' differs. The trailing SELECT reads back the stamp the server assigned, for the next
        ' save.
        updateSql.Append(" WHERE PaymentAccountId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp").Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentAccount] WHERE PaymentAccountId=@WhereId")

        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(updateSql.ToString)
        ' WhereId is bound to OldId rather than ID, so the row loaded or last saved is the one
        ' updated even if ID was changed in between.
        myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)

        Return (cmd)
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Parameter names must match the @ placeholders built in CreateInsertDbCommand. A name
        ' missing from either side makes the statement fail at execution.
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentAccountCode, DbType.String, PaymentAccountCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentAccountDescription, DbType.String, PaymentAccountDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentGroupId, DbType.Int32, PaymentGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.IncludeInwardsReceipts, DbType.Boolean, IncludeInwardsReceipts)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The data returned by COncurTimeStamp is different from that set by SQL when inserting.
        ' To avoid the insert fail with a false concurrency error, we run the insert SQL to retrieve the correct
        ' data value.
        ' On an update we technically can use the same code if desired. Decide here.
        '    True = SQL directly
        '    False = SQL return Parameters
        Dim prm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' An insert has no prior stamp, so the parameter only receives a value. An update must
        ' send the current stamp, because the WHERE clause compares it, and then receives the
        ' new one.
        If bIsInsert Then
            prm.Direction = System.Data.ParameterDirection.Output
        Else
            prm.Direction = System.Data.ParameterDirection.InputOutput
            prm.Value = Me.ConcurTimeStamp
        End If
        ' Both the insert and the update batch assign @ReturnId, so the output parameter is
        ' added in either case.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errs As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(PaymentAccountCode) Then errs.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PaymentAccountCode, "Code must be specified."))
        If String.IsNullOrEmpty(PaymentAccountDescription) Then errs.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PaymentAccountDescription, "Description must be specified."))
        If Me.PaymentGroupId = 0 OrElse Me.PaymentGroupId = -1 Then errs.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PaymentGroupId, "Payment Group must be specified."))

        Return (errs)
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs As New PaymentAccount.FilterArguments
        With filterArgs
            ' Clearing also drops the default DeletedDate condition, so a soft-deleted row
            ' with the same code counts as a duplicate. That is why the message suggests
            ' reactivating.
            .ClearFilterParameters()
            .PaymentAccountCode() = PaymentAccountCode
            ' Uniquesness check...
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PaymentAccountCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not (IsTimeStampCurrent()) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        'If this object class has a concurrency time stamp then cater for.....
        ' If this object class has NO concurrency time stamp then ignore this condition.

        If "ConcurTimeStamp" = "" Then

            Return (True)

        Else

            Dim filterArgs As New PaymentAccount.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = Me.OldId
                ' Now add the Timestamp condition.
                .ConcurTimeStamp() = Me.ConcurTimeStamp
            End With
            Return (IsTimeStampCurrent(filterArgs))

        End If

    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        If value.Equals(0) Then

            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentAccountId has not been specified."))

        End If

        'Standard deletion for client server systems...

        Dim methodResult As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase
                ' If we are editing a record then delete it instead on the server...
                methodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServerError
                End If
                Return (methodResult)

        End Select

        'And finally use the standard Transact-SQL command to save the record...
        Try
            'Before we delete, check that we haven't already been deleted...
            ' Open the current record....
            methodResult = OpenRecord(value)

            'Check to see that the Deleted Date needs to be removed first (this means that an ENFORCED delete has been run previously). 
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                Return (methodResult)

            ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then

                Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

            End If

            ' True is passed instead of ignoreWarnings. At this point only blocking errors
            ' stop the delete, and warnings about costs or subsidies do not.
            methodResult = DeleteRecordOK(value, True)

            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                Return (methodResult)

            End If

            ' Children are removed before the parent row, using the same EnforceDelete
            ' setting. A failure here returns before the parent is touched, but children
            ' already deleted stay deleted.
            methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                Return (methodResult)

            End If

            Dim filterArgs As New PaymentAccount.FilterArguments

            With filterArgs

                .ClearFilterParameters()

                ' PLEASE NOTE that you can also include NON primary key FIELDS in this sequence of code
                ' by simply adding them as alternative conditions for the CreateDeleteDbCommand(...) method
                ' to code for them. For example the following line will make sure that only the correct
                ' version of an object is deleted by adding a ConcurTimeStamp condition.

                .Id() = value

                Using dbDeleteRecordCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    ' Run the Update SQL....
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbDeleteRecordCommand)
                End Using ' dbDeleteRecordCommand

            End With

            ' RecordIsDeleted is set before the audit call so the audit sees the record as
            ' deleted.
            RecordIsDeleted = True

            ' Write the Audit record - done before we reset the mDataRow changes
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)

            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

        Catch ex As Exception

            ' Check to see if the delete has failed because of a foreign key constraint error...
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso _
               CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then

                ' ...Yes ForeignKey violation. 

                Return (New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))

            Else

                Return (New Torvovia.Core.MethodResult("Error Deleting 'Payment Account' Record: " & ex.Message, ex))

            End If

        End Try

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The result starts as Failure. Warning-only outcomes return it unchanged, so the
        ' caller sees Failure with WarningMessage set and can retry with ignoreWarnings.
        Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return (methodResult)
        End Select

        ' Create convenience string to represent Class name for message building...
        Dim className As String = ClassNameAsWords


        'Check for records in all child lists with current date records...

        Dim objPaymentAccountOperationalCost As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
        ' Counts use Date.Now as the date argument. Operational costs and subsidies add
        ' warnings, while payment lines and invoices add errors that stop the delete. Packs
        ' are not counted.
        Dim cntPaymentAccountOperationalCosts As Integer = objPaymentAccountOperationalCost.RecordCountByPaymentAccountId(value, Date.Now)
        If cntPaymentAccountOperationalCosts > 0 Then
            ' Non-transactional to allow users to delete records if strictly necessary.  
            ' This may need to be reviewed if the comment about the audit table is incorporated...
            'NOTE That once the AUDIT table is implemented then this is a FALSE statement since the audit history record will exist (in the new audit table system) for anproppiate object fields.
            methodResult.WarningMessage &= (className & " is currently assigned to " & cntPaymentAccountOperationalCosts & " " & objPaymentAccountOperationalCost.ClassNameAsWords & " record(s)." & vbNewLine)
        End If
        Dim objPaymentAccountPaymentLine As New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
        Dim cntPaymentAccountPaymentLines As Integer = objPaymentAccountPaymentLine.RecordCountByPaymentAccountId(value, Date.Now)
        If cntPaymentAccountPaymentLines > 0 Then
            methodResult.ErrorMessage &= (className & " is currently assigned to " & cntPaymentAccountPaymentLines & " " & objPaymentAccountPaymentLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)
        End If
        Dim objPaymentAccountSubsidy As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
        Dim cntPaymentAccountSubsidys As Integer = objPaymentAccountSubsidy.RecordCountByPaymentAccountId(value, Date.Now)
        If cntPaymentAccountSubsidys > 0 Then
            ' Non-transactional to allow users to delete records if strictly necessary.  
            ' This may need to be reviewed if the comment about the audit table is incorporated...
            'NOTE That once the AUDIT table is implemented then this is a FALSE statement since the audit history record will exist (in the new audit table system) for anproppiate object fields.
            methodResult.WarningMessage &= (className & " is currently assigned to " & cntPaymentAccountSubsidys & " " & objPaymentAccountSubsidy.ClassNameAsWords & " record(s)." & vbNewLine)
        End If
        Dim objPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
        Dim cntPaymentInvoices As Integer = objPaymentInvoice.RecordCountByPaymentAccountId(value, Date.Now)
        If cntPaymentInvoices > 0 Then
            methodResult.ErrorMessage &= (className & " is currently assigned to " & cntPaymentInvoices & " " & objPaymentInvoice.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)
        End If

        ' Errors win over ignoreWarnings. With ignoreWarnings a fresh Success result is
        ' returned, so any warning text gathered above is dropped.
        If Len(methodResult.ErrorMessage) > 0 Then

            'If we have an error then return the prepared method result...
            Return (methodResult)

        ElseIf ignoreWarnings Then

            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

        ElseIf Len(methodResult.WarningMessage) > 0 Then

            'If we have a warning then return the prepared method result...
            Return (methodResult)

        End If

        methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return (methodResult)

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return (DeleteRecordsByIds(New PaymentAccount(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete))

    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' The new filter keeps its default DeletedDate condition and has no other condition,
        ' so every row passing that condition is deleted.
        Dim filterArgs As New PaymentAccount.FilterArguments
        Return (DeleteRecordsByFilterArguments(filterArgs, False, False))

    End Function


    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            Dim objPaymentAccountOperationalCost As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
            ' Enforce the delete ON or OFF depending on whether this parent object is also being enforced...
            objPaymentAccountOperationalCost.EnforceDelete = MyBase.EnforceDelete
            ' Only operational costs and subsidies are cascaded. These are the two child types
            ' DeleteRecordOK merely warns about, while payment lines and invoices block the
            ' delete instead.
            Dim methodResult As Torvovia.Interfaces.IMethodResult = objPaymentAccountOperationalCost.DeleteRecordsByPaymentAccountId(value, broadCastEvents, ignoreWarnings)
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                Return (methodResult)

            End If

            Dim objPaymentAccountSubsidy As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
            ' Enforce the delete ON or OFF depending on whether this parent object is also being enforced...
            objPaymentAccountSubsidy.EnforceDelete = MyBase.EnforceDelete
            methodResult = objPaymentAccountSubsidy.DeleteRecordsByPaymentAccountId(value, broadCastEvents, ignoreWarnings)
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                Return (methodResult)

            End If


        Catch ex As Exception

            Return (New Torvovia.Core.MethodResult("Error deleting child records for Payment Account", ex))

        End Try

        Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

    End Function


    Private Function GetDeleteFilterArguments() As PaymentAccount.FilterArguments

        Dim filterArgs As New PaymentAccount.FilterArguments

        ' An enforced delete clears the default DeletedDate condition, so rows already
        ' soft-deleted are matched too. Otherwise only rows passing the default condition are
        ' affected.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return (filterArgs)

    End Function

    Public Function DeleteRecordsByPaymentGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As PaymentAccount.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentGroupId() = value

        Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))

    End Function

    Public Function DeleteRecordsByIncludeInwardsReceipts(ByVal value As Boolean, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As PaymentAccount.FilterArguments = GetDeleteFilterArguments()
        filterArgs.IncludeInwardsReceipts() = value

        Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))

    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Clear the deleted date so we can resurrect a soft-deleted record
        ' Can add logic to determine what to do with the deleted date (which may not be Jan 1 1900 if it has been deleted sqeparately
        If FieldNames.DeletedDate <> "" Then

            ' A separate instance is opened, so this object's own row, ID and timestamp are
            ' left as they were. Callers holding this object must reopen it to see the cleared
            ' date.
            Dim rt As New PaymentAccount(mSysArgs, mDbTransaction)
            Dim res As Torvovia.Interfaces.IMethodResult = rt.OpenRecord(value)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New System.InvalidOperationException(res.ErrorMessage)
            End If

            Dim originalDeleteDate As Date = rt.DeletedDate.AddMinutes(-1)

            rt.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            res = rt.SaveRecord()
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New System.InvalidOperationException(res.ErrorMessage)
            End If

            ' Children are reactivated only after the parent save succeeds. If that save
            ' throws, no child is touched, and the parent stays deleted.
            ReActivateChildRecords(value, originalDeleteDate)

        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Call the ReActivateRecord for this record, then it's child records by calling this routine.

        'Recovery of in-scope dependant one-to-many child records from parent level....

        ' ***** The code below is generic to NEW objects. Only edit below this point *****


        Dim objPaymentAccountOperationalCost As New PaymentAccountOperationalCost(mSysArgs, mDbTransaction)
        Dim paymentAccountOperationalCosts As List(Of PaymentAccountOperationalCost) = objPaymentAccountOperationalCost.ListAsPaymentAccountOperationalCostsByPaymentAccountId(value, originalDeletedDate)
        ' Each child reopens and reactivates itself by its own id, which also reactivates that
        ' child's own children.
        For Each r As PaymentAccountOperationalCost In paymentAccountOperationalCosts
            r.ReActivateRecord(r.ID)
        Next

        Dim objPaymentAccountPaymentLine As New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
        Dim paymentAccountPaymentLines As List(Of PaymentAccountPaymentLine) = objPaymentAccountPaymentLine.ListAsPaymentAccountPaymentLinesByPaymentAccountId(value, originalDeletedDate)
        For Each r As PaymentAccountPaymentLine In paymentAccountPaymentLines
            r.ReActivateRecord(r.ID)
        Next

        Dim objPaymentAccountSubsidy As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
        Dim paymentAccountSubsidys As List(Of PaymentAccountSubsidy) = objPaymentAccountSubsidy.ListAsPaymentAccountSubsidysByPaymentAccountId(value, originalDeletedDate)
        For Each r As PaymentAccountSubsidy In paymentAccountSubsidys
            r.ReActivateRecord(r.ID)
        Next

        Dim objPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
        Dim paymentInvoices As List(Of PaymentInvoice) = objPaymentInvoice.ListAsPaymentInvoicesByPaymentAccountId(value, originalDeletedDate)
        For Each r As PaymentInvoice In paymentInvoices
            r.ReActivateRecord(r.ID)
        Next

    End Sub

    Public Function PaymentAccounts() As System.Linq.IQueryable(Of PaymentAccount)

        Return (PaymentAccounts(New PaymentAccount.FilterArguments))

    End Function

    Private Function PaymentAccounts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of PaymentAccount)

        Dim datObjList As New List(Of PaymentAccount)
        Dim datTable As System.Data.DataTable
        Dim dBObject As PaymentAccount
        Dim openRecordSql As String = "SELECT  " & FieldNames.PaymentAccountId & ", " & FieldNames.PaymentAccountCode & ", " & FieldNames.PaymentAccountDescription & ", " & FieldNames.PaymentGroupId & ", " & FieldNames.IncludeInwardsReceipts & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PaymentAccount]"

        Dim optionalWhere As String = String.Empty

        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSql, optionalWhere)

            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows

            dBObject = New PaymentAccount(mSysArgs, mDbTransaction)
            dBObject.OpenRecordByDataRow(datRow)
            datObjList.Add(dBObject)

        Next

        ' The list is materialised in memory. LINQ applied to the result runs on these
        ' objects, not as SQL.
        Return datObjList.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return (ListAsDataTable(New PaymentAccount.FilterArguments))

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select


        Dim listSql As String
        Dim orderSql As String
        Dim optionalJoin As String
        Dim selectionWhere As String

        ' Only the empty argument is supported, and any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' LIST_SQL returns only id, code and description, ordered by description,
                ' unlike the combo list, which is ordered by code.
                listSql = LIST_SQL
                orderSql = LIST_SQL_ORDER_BY
                optionalJoin = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        selectionWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As System.Data.DataTable

        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, selectionWhere, orderSql, optionalJoin)

            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

        End Using

        Return (datTable)

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return (FetchListForComboControl(New PaymentAccount.FilterArguments))

    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim selectSql As String
        Dim orderbySql As String
        Dim tableJoinSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                tableJoinSql = ""
                orderbySql = ""
                selectSql = "SELECT  [dbo].[PaymentAccount].PaymentAccountId As [ID], [dbo].[PaymentAccount].PaymentAccountCode AS [Code] FROM [dbo].[PaymentAccount]"
                orderbySql = " ORDER BY [dbo].[PaymentAccount].PaymentAccountCode ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (Me.FetchListForComboControl(filterArgs, selectSql, whereSql, orderbySql, tableJoinSql))

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean

        ' Can be used to test the uniquesness of a new record prior to inserting into the specified datTable.
        ' Please note that this code was written for uniquedescription, but can be adapted to specific field values
        ' where appropriate, or to multi-field unique values as required.

        Dim testFields As String() = {FieldNames.PaymentAccountCode} ' You may wish to test more than one field for uniqueness!

        ' The field names are mapped to the column names used in datTable before comparing, so
        ' rows are compared on the columns datTable actually has.
        testFields = GetMappedFieldNames(testFields)

        Return (Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testFields))

    End Function

    ''' <summary>
    '''   Populates the control which allows lookup & selection of a related record. The selection is normally based 
    '''   on a single text field, which contains wildcards appropriate to a SQL "LIKE" condition, and
    '''   additional restrictions implemented in the code module for this class. These allow multiple related 
    '''   sets of data to allow the user to select one object from those that match.
    '''   This method accepts a string value containing the starting characters to select objects.
    ''' </summary>
    ''' <param name="filterArgs">Filters to apply to list.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return (FetchList(filterArgs, orderBySql))

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New PaymentAccount.FilterArguments
        End If

        ' Note that the select statement MUST list the fields in the following order.... ID, Code, Description
        ' If you reorder these, or extend then the select box will require changing to match.
        Dim listSql As String
        Dim orderbySql2 As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Return Code & Desc

                listSql = "SELECT [dbo].[PaymentAccount].PaymentAccountId AS [ID], [dbo].[PaymentAccount].PaymentAccountCode AS [Code], " _
            & "[dbo].[PaymentAccount].PaymentAccountDescription AS [Description], dbo.PaymentGroup.PaymentGroupId, dbo.PaymentGroup.PaymentGroupDescription AS [Payment Group], " _
            & "[dbo].[PaymentAccount].IncludeInwardsReceipts AS [Include Inwards Receipts], [dbo].[PaymentAccount].DeletedDate AS [Deleted Date], [dbo].[PaymentAccount].ConcurTimeStamp AS [Concur Time Stamp] " _
            & "FROM [dbo].[PaymentAccount]  INNER JOIN dbo.PaymentGroup ON [dbo].[PaymentAccount].[PaymentGroupId] = dbo.PaymentGroup.[PaymentGroupId]"
                orderbySql2 = ""

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed through, and the second order string is always
        ' empty here.
        Return (Me.FetchList(filterArgs, listSql, whereSql, orderBySql, orderbySql2))

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName
            Case Else
                ' Without a provider every fetch name reaches this branch and throws.
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select

        Select Case methodName
            ' Add your own custome enhancements or call custom core code methods
            Case Else

                ' The operation is reported as unsupported through errmsg and a False result
                ' rather than by throwing.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return (False)

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_WithDatabase, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientServer_NoDatabase

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        Select Case fetchName
            ' Add your own custome enhancements or call custom core code methods
            Case Else

                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return (False)

        End Select

    End Function

    Public Function ListAsPaymentAccounts() As List(Of PaymentAccount)

        Return (ListAsPaymentAccounts(Nothing))

    End Function

    Private Function ListAsPaymentAccounts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PaymentAccount)

        Dim datObjList As New List(Of PaymentAccount)
        Dim datTable As System.Data.DataTable
        Dim dBObject As PaymentAccount
        Dim openRecordSql As String = "SELECT  " & FieldNames.PaymentAccountId & ", " & FieldNames.PaymentAccountCode & ", " & FieldNames.PaymentAccountDescription & ", " & FieldNames.PaymentGroupId & ", " & FieldNames.IncludeInwardsReceipts & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PaymentAccount]"
        Dim optionalWhere As String = String.Empty
        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSql, optionalWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using ' dbCommand
        For Each datRow In datTable.Rows
            dBObject = New PaymentAccount(mSysArgs, mDbTransaction)
            dBObject.OpenRecordByDataRow(CType(datRow, Data.DataRow))
            datObjList.Add(dBObject)
        Next
        Return (datObjList)

    End Function

    Public Function ListAsPaymentAccountsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentAccount)
        Dim datObjList As New List(Of PaymentAccount)
        Dim datTable As System.Data.DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), System.Data.DataTable)
        Dim dBObject As PaymentAccount
        ' Rows hold only the requested properties, so members not in propertyList keep their
        ' column defaults.
        For Each datRow In datTable.Rows
            dBObject = New PaymentAccount(mSysArgs, mDbTransaction)
            dBObject.OpenRecordByDataRow(CType(datRow, Data.DataRow))
            datObjList.Add(dBObject)
        Next

        Return (datObjList)

    End Function

    Public Function PaymentAccountsByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PaymentAccount)

        Dim filterArgs As New PaymentAccount.FilterArguments

        ' The date is a lower bound on DeletedDate. The same pattern is used by every
        ' ByPaymentGroupId, ByIncludeInwardsReceipts and ByDeletedDate method below.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentGroupId() = value

        Return (PaymentAccounts(filterArgs))

    End Function

    Public Function ListAsDataTableByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentGroupId() = value

        Return (ListAsDataTable(filterArgs))

    End Function

    Public Function ListAsPaymentAccountsByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentAccount)

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentGroupId() = value

        Return (ListAsPaymentAccounts(filterArgs))

    End Function

    Public Function FetchListForComboControlByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentGroupId() = value

        Return (FetchListForComboControl(filterArgs))

    End Function

    Public Function ListAsDataTableByIncludeInwardsReceipts(ByVal value As Boolean, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IncludeInwardsReceipts() = value

        Return (ListAsDataTable(filterArgs))

    End Function

    Public Function ListAsPaymentAccountsByIncludeInwardsReceipts(ByVal value As Boolean, ByVal deletedDate As Date) As List(Of PaymentAccount)

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IncludeInwardsReceipts() = value

        Return (ListAsPaymentAccounts(filterArgs))

    End Function

    Public Function PaymentAccountsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PaymentAccount)

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return (PaymentAccounts(filterArgs))

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return (ListAsDataTable(filterArgs))

    End Function

    Public Function ListAsPaymentAccountsByDeletedDate(ByVal value As Date) As List(Of PaymentAccount)

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return (ListAsPaymentAccounts(filterArgs))

    End Function

    Public Function RecordCountByPaymentGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentGroupId() = value

        Return (RecordCount(filterArgs))

    End Function
    Public Function RecordCountByIncludeInwardsReceipts(ByVal value As Boolean, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IncludeInwardsReceipts() = value

        Return (RecordCount(filterArgs))

    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New PaymentAccount.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return (RecordCount(filterArgs))

    End Function
#End Region 'Object Methods
#Region "New () Constructors"

    ''' <summary>
    ''' Standard New () constructor
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' Put any non-standard code in here....

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        MyBase.New(sysArgs)

        ' Put any non-standard code in here....

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(transaction)

        ' Put any non-standard code in here....

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(sysArgs, transaction)

        ' Put any non-standard code in here....

    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords is used to build the delete and open messages.
        ClassNameAsWords = ClassNameToText

        ' This turns on soft deletion in the base class, so DeletedDate marks records as
        ' deleted and the default filters apply.
        UsesDeletedDate = True

        ' Put any non-standard code in here.

    End Sub

#End Region 'New () Constructors

#Region " Advanced Options - ListSql, OpenRecordSql & SaveRecord Sql "
    ' Please note that most of the SQL code works with the standard code objects, and should
    ' only be altered by experts.

    Private Const LIST_SQL As String = "SELECT PaymentAccountId, PaymentAccountCode As [Payment Account Code], PaymentAccountDescription As [Payment Account Description] FROM [dbo].[PaymentAccount]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentAccountDescription"


#Region " OpenRecord Sql (NB Part of PaymentAccount partial class for Paging code) "


    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  " & FieldNames.PaymentAccountId & ", " & FieldNames.PaymentAccountCode & ", " & FieldNames.PaymentAccountDescription & ", " & FieldNames.PaymentGroupId & ", " & FieldNames.IncludeInwardsReceipts & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PaymentAccount]"

    End Function

#End Region ' OpenRecord Sql

#Region " SaveRecord Sql "

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row must exist before values are copied into it.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A row passed in with key 0 is treated as new, so the next save inserts rather
            ' than updates.
            mbIsNew = (CInt(mDataRow(FieldNames.PaymentAccountId)) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable.Columns
            .Add(New DataColumn(FieldNames.PaymentAccountId, GetType(System.Int32)) With {.DefaultValue = 0})
            .Add(New DataColumn(FieldNames.PaymentAccountCode, GetType(System.String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.PaymentAccountDescription, GetType(System.String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.PaymentGroupId, GetType(System.Int32)) With {.DefaultValue = -1})
            .Add(New DataColumn(FieldNames.IncludeInwardsReceipts, GetType(System.Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Add(New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)))
            ' A Nothing default leaves the stamp empty on new rows, matching the Output-only
            ' parameter used on insert.
            .Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte())) With {.DefaultValue = Nothing})
        End With

    End Sub


#End Region ' 'SaveRecord Sql

#End Region ' Advanced Options - ListSql & OpenRecordSql

    ''' <summary>
    ''' Fetches a list of related values for this record to be passed to the generic combo box.
    ''' </summary>
    ''' <param name="value"></param>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New PaymentAccount.FilterArguments
        filterArgs.Id("<>") = -1 'This is a VERY important line of code. 
        ' Used to add a default line to the combo box. 
        ' Does not work with FetchComboList(filterArgs, selectsql, wheresql, orderby, tablejoin) method.
        ' NB MUST be for a uniquely text field. CANNOT be used for a multi-field number ID.
        filterArgs.DeletedDate(">=") = value
        Return (Me.FetchListForComboControl(filterArgs))

    End Function

    Public Function GetBusinessObject(ByVal objectId As Integer) As Torvovia.Core.BaseBusinessClass Implements DorleZa.Interfaces.ICharacteristicParent.GetBusinessObject

        Dim objPaymentAccount As PaymentAccount = New PaymentAccount(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = objPaymentAccount.OpenRecord(objectId)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & objPaymentAccount.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return objPaymentAccount

    End Function

    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of DorleZa.Interfaces.ICharacteristicValue) Implements DorleZa.Interfaces.ICharacteristicParent.GetCharacteristics

        Dim filterArgs As New OperationalCostCharacteristic.FilterArguments
        filterArgs.CharacteristicParentId("=") = 6
        filterArgs.UniqueParentId("=") = value
        ' This uses a strict greater-than on DeletedDate, unlike the >= bound used by this
        ' class's own list methods.
        filterArgs.DeletedDate(">") = deleted

        Dim objCharacteristic As OperationalCostCharacteristic = New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
        Return objCharacteristic.ListAsOperationalCostCharacteristicsWithProperties(filterArgs, {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})

    End Function

    Public Function ListAsDataTableById(ByVal objectId As Integer) As System.Data.DataTable Implements DorleZa.Interfaces.ICharacteristicParent.ListAsDataTableById

        Dim filterArgs As New FilterArguments
        ' Any id of 0 or below lists every row that passes the default DeletedDate condition
        ' instead of one record.
        If objectId > 0 Then
            filterArgs.Id("=") = objectId
        Else
            filterArgs.Id("<>") = -1
        End If
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByParentId(ByVal parentId As Integer) As System.Data.DataTable Implements DorleZa.Interfaces.ICharacteristicParent.ListAsDataTableByParentId
        Return Me.ListAsDataTableById(parentId)
    End Function

    ''' <summary>
    ''' A payment account is its own parent, so the parents are the given ids, distinct.
    ''' </summary>
    Public Function FetchParentIds(ByVal costIds As IEnumerable(Of Integer)) As DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer)) Implements DorleZa.Interfaces.ICharacteristicParent.FetchParentIds
        Return New DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer))(costIds.Distinct)
    End Function

    Public ReadOnly Property IdFieldName As String Implements DorleZa.Interfaces.ICharacteristicParent.IdFieldName
        Get
            Return FieldNames.PaymentAccountId
        End Get
    End Property

    ''' <summary>
    ''' Contains the field names as strings...
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias of the key column name, so filters written against either one address
        ''' the same field.
        ''' </summary>
        Public Const Id As String = FieldNames.PaymentAccountId
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PaymentAccountCode As String = "PaymentAccountCode"
        Public Const PaymentAccountDescription As String = "PaymentAccountDescription"
        Public Const PaymentGroupId As String = "PaymentGroupId"
        Public Const IncludeInwardsReceipts As String = "IncludeInwardsReceipts"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' This is the same column list as GetOpenRecordSelect and the list queries, and all of
        ''' them change together when a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.PaymentAccountId & ", " & FieldNames.PaymentAccountCode & ", " & FieldNames.PaymentAccountDescription & ", " & FieldNames.PaymentGroupId & ", " & FieldNames.IncludeInwardsReceipts & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[PaymentAccount]"


        ''' <summary>
        ''' This order is used by InitDataRow and GetFieldNames. Keep it in step with the
        ''' columns added in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PaymentAccountId, FieldNames.PaymentAccountCode, FieldNames.PaymentAccountDescription, FieldNames.PaymentGroupId, FieldNames.IncludeInwardsReceipts, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Filter arguments specific to this object class...
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (Me.GetFilterValue(Of Integer)(PaymentAccount.TABLE_NAME, FieldNames.PaymentAccountId, Nothing))
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.PaymentAccountId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PaymentAccountCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return (Me.GetFilterValue(Of String)(PaymentAccount.TABLE_NAME, FieldNames.PaymentAccountCode, ""))
            End Get
            Set(ByVal value As String)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.PaymentAccountCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentAccountDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' DISPLAY_FIELDNAME holds the same column name as
                ' FieldNames.PaymentAccountDescription, so either selects the same column.
                Return (Me.GetFilterValue(Of String)(PaymentAccount.TABLE_NAME, PaymentAccount.DISPLAY_FIELDNAME, ""))
            End Get
            Set(ByVal value As String)
                SetFilter(PaymentAccount.TABLE_NAME, PaymentAccount.DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (Me.GetFilterValue(Of Integer)(PaymentAccount.TABLE_NAME, FieldNames.PaymentGroupId, Nothing))
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.PaymentGroupId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property IncludeInwardsReceipts(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return (Me.GetFilterValue(Of Boolean)(PaymentAccount.TABLE_NAME, FieldNames.IncludeInwardsReceipts, Nothing))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.IncludeInwardsReceipts, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(PaymentAccount.TABLE_NAME, FieldNames.DeletedDate, Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentAccount.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return (Me.GetFilterValue(Of Date)(PaymentAccount.TABLE_NAME, FieldNames.CreatedDateTime, Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentAccount.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return (Me.GetFilterValue(Of Byte())(PaymentAccount.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing))
            End Get
            Set(ByVal value As Byte())
                SetFilter(PaymentAccount.TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Adds a filter DeletedDate = '1/1/1900' to the SQL WHERE statement when instantiated.
        ''' NB It is possible to override this value using the ClearFilterParemters method.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every new filter starts with the default DeletedDate condition. Methods that
            ' call ClearFilterParameters remove it and so include soft-deleted rows.
            MyBase.AddDefaultDeletedDateParameter(PaymentAccount.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

End Class
