Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization

<DataContract()> Public Class ServiceInvoiceServiceType

    Inherits BaseBusinessClass

#Region "Public Constants"

    ''' <summary>
    ''' This constant serves as the property name in GetPropertysFieldName, as the
    ''' DisplayMember, and as the column name in the Description filter. It must stay equal to
    ''' FieldNames.ServiceInvoiceServiceTypeDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "ServiceInvoiceServiceTypeDescription"
    Public Const ClassNameToText As String = "Service Invoice Service Type"
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceServiceType]"

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' This holds the ChargeMethod last loaded by the ChargeMethod property, keyed by its ID.
    ''' </summary>
    Private _chargeMethod As ChargeMethod

    ' Allows User to skip DB specific uniqueness checks
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Private Constants"

    ''' <summary>
    ''' Reported by ValidateRecordUsingDatabase when the stored timestamp no longer matches the
    ''' loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Constants"

    ''' <summary>
    ''' No WHERE clause or ORDER BY here. ListAsDataTable adds the filter and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = ("SELECT ServiceInvoiceServiceTypeId, " & "ServiceInvoiceServiceTypeCode As [Service Invoice Service Type Code], " & "ServiceInvoiceServiceTypeDescription As [Service Invoice Service Type Description] " & "FROM [dbo].[ServiceInvoiceServiceType]")

    Private Const LIST_SQL_ORDER_BY As String = (" ORDER BY ServiceInvoiceServiceTypeDescription")

#End Region

#Region "Public Methods"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Dim filterArgs As New FilterArguments
        Return filterArgs

    End Function

#Region "Properties"

    ''' <summary>
    ''' Maps a property name to its column for filter expressions. Matching is by exact name,
    ''' and any property not listed throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
        'Add the list of public properties to filter on later
            Case "ID" : Return FieldNames.Id
            Case "ServiceInvoiceServiceTypeCode" : Return FieldNames.ServiceInvoiceServiceTypeCode
            Case DISPLAY_FIELDNAME : Return FieldNames.ServiceInvoiceServiceTypeDescription
            Case "DefaultChargeRate" : Return FieldNames.DefaultChargeRate
            Case "DefaultCostRate" : Return FieldNames.DefaultCostRate
            Case "ChargeMethodId" : Return FieldNames.ChargeMethodId
            Case "GstApplicable" : Return FieldNames.GstApplicable
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "UseDefaultTransportCost" : Return FieldNames.UseDefaultTransportCost
            Case "MinimumKgs" : Return FieldNames.MinimumKgs
            Case "GlCode" : Return FieldNames.GlCode
            Case "TaxType" : Return FieldNames.TaxType

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "mDataRow Properties"

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Only the code identifies the record, matching the code uniqueness check in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            '*** Display enough information to make the record Unique

            ' Like Database record - use a String Builder to concatenate the Unique columns
            Dim sb As New Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")

            sb.Append(Me.ServiceInvoiceServiceTypeCode)

            Return sb.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ServiceInvoiceServiceTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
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


    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    Public Overrides Property ID() As Object
        Get
            ' An unsaved row with DBNull in Id reads as 0, which OpenRecord and DeleteRecord
            ' treat as not specified.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If (Value Is Nothing OrElse IsDBNull(Value)) Then
                mDataRow(FieldNames.Id) = System.DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeCode)>
    <System.ComponentModel.DataAnnotations.StringLength(10)>
    <System.ComponentModel.DisplayName("Code")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property ServiceInvoiceServiceTypeCode() As String
        Get
            Return CType(mDataRow(FieldNames.ServiceInvoiceServiceTypeCode), String)
        End Get
        Set(ByVal value As String)
            ' Trimming here means the uniqueness check and lookups by code compare trimmed
            ' values. Nothing is stored as "".
            mDataRow(FieldNames.ServiceInvoiceServiceTypeCode) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeDescription)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DisplayName("Description")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property ServiceInvoiceServiceTypeDescription() As String
        Get
            Return CType(mDataRow(FieldNames.ServiceInvoiceServiceTypeDescription), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ServiceInvoiceServiceTypeDescription) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DefaultChargeRate)>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DisplayName("Default Charge Rate")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Default Charge Rate is required")>
    Public Property DefaultChargeRate() As Decimal
        Get
            Return CType(mDataRow(FieldNames.DefaultChargeRate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.DefaultChargeRate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DefaultCostRate)>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DisplayName("Default Cost Rate")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Default Cost Rate is required")>
    Public Property DefaultCostRate() As Decimal
        Get
            Return CType(mDataRow(FieldNames.DefaultCostRate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.DefaultCostRate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ChargeMethodId)>
    <System.ComponentModel.DisplayName("Charge Method")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Charge Method is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLChargeMethods")>
    <RadListFilter(True, 0)>
    Public Property ChargeMethodId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.ChargeMethodId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ChargeMethodId) = value
        End Set
    End Property

    Public ReadOnly Property ChargeMethod() As ChargeMethod
        Get
            ' The ChargeMethod object is built once and reused. Below, it is re-pointed
            ' whenever ChargeMethodId no longer matches its ID.
            If ReferenceEquals(_chargeMethod, Nothing) Then
                _chargeMethod = New ChargeMethod(mSysArgs, Me.mDbTransaction)
                _chargeMethod.AddNew()
            End If

            With _chargeMethod
                If CInt(.ID) <> Me.ChargeMethodId Then
                    ' -1 is the column default for ChargeMethodId. It gives a blank
                    ' ChargeMethod without a database lookup.
                    If Me.ChargeMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.ChargeMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' The cache is cleared before throwing, so the next access tries
                            ' again instead of returning a half-loaded record. The With block
                            ' keeps its own reference, so .ClassNameAsWords still works on the
                            ' next line.
                            _chargeMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _chargeMethod
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable)>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    <System.ComponentModel.DisplayName("Gst Applicable")>
    Public Property GstApplicable() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.GstApplicable))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.GstApplicable) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' Any date other than EmptyDateValue marks the record deleted, including a future
            ' date. Nothing (Date.MinValue) is mapped to EmptyDateValue first, so it reads as
            ' active.
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default. A row not made by AddNew or loaded from
            ' the table holds DBNull and returns Nothing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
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

    <RadPropertyKey(TABLE_NAME, FieldNames.UseDefaultTransportCost)>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    <System.ComponentModel.DisplayName("Use Default Transport Cost")>
    Public Property UseDefaultTransportCost() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.UseDefaultTransportCost))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.UseDefaultTransportCost) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.MinimumKgs)>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DisplayName("Minimum Kgs")>
    Public Property MinimumKgs() As Decimal
        Get
            Return CType(mDataRow(FieldNames.MinimumKgs), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.MinimumKgs) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.GlCode)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DisplayName("GLCode")>
    Public Property GlCode() As String
        Get
            Return CType(mDataRow(FieldNames.GlCode), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.GlCode) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.TaxType)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DisplayName("Tax Type")>
    Public Property TaxType() As String
        Get
            Return CType(mDataRow(FieldNames.TaxType), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.TaxType) = Trim(value)
        End Set
    End Property

#End Region

#Region "Child Properties"

    Public ReadOnly Property ServiceInvoiceLines() As List(Of ServiceInvoiceLine)
        Get
            Dim serviceinvoicelineData As New ServiceInvoiceLine(mSysArgs, Me.mDbTransaction)
            Return serviceinvoicelineData.ListAsServiceInvoiceLinesByServiceInvoiceServiceTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceServiceTypeGrades() As List(Of ServiceInvoiceServiceTypeGrade)
        Get
            Dim serviceinvoiceservicetypegradeData As New ServiceInvoiceServiceTypeGrade(mSysArgs, Me.mDbTransaction)
            Return serviceinvoiceservicetypegradeData.ListAsServiceInvoiceServiceTypeGradesByServiceInvoiceServiceTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceServiceTypePackrunTypes() As List(Of ServiceInvoiceServiceTypePackrunType)
        Get
            Dim serviceinvoiceservicetypepackruntypeData As New ServiceInvoiceServiceTypePackrunType(mSysArgs, Me.mDbTransaction)
            Return serviceinvoiceservicetypepackruntypeData.ListAsServiceInvoiceServiceTypePackrunTypesByServiceInvoiceServiceTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceServiceTypePoorQualityLines() As List(Of ServiceInvoiceServiceTypePoorQualityLine)
        Get
            Dim serviceinvoiceservicetypepoorqualitylineData As New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, Me.mDbTransaction)
            Return serviceinvoiceservicetypepoorqualitylineData.ListAsServiceInvoiceServiceTypePoorQualityLinesByServiceInvoiceServiceTypeid(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceTemplateLines() As List(Of ServiceInvoiceTemplateLine)
        Get
            Dim serviceinvoicetemplatelineData As New ServiceInvoiceTemplateLine(mSysArgs, Me.mDbTransaction)
            Return serviceinvoicetemplatelineData.ListAsServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Loading"

    ''' <summary>
    ''' The row is rebuilt from column defaults, then given a creation time and an active
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime is not in the INSERT column list, so this value is never written. It
        ' stays in the row only until the record is reopened.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Every other column is kept, so a clone that is saved unchanged fails the code uniqueness
    ''' check. The copied timestamp is not sent, because inserts use an output-only timestamp
    ''' parameter.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub


    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A non-numeric value that is not DBNull throws in CInt rather than returning False.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '------------------------
            .Id = CInt(value)
            '------------------------
            Return Me.RecordExists(filterArgs)
        End With

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        '*** Initialise all the properties of an existing data row with Default Values

        '*** Create a dummy DataRow so we can inspect the Column default values 
        Dim emptyRow As DataRow = (New ServiceInvoiceServiceType(mSysArgs, Me.mDbTransaction)).mDataTable.NewRow

        MyBase.InitDataRow(dataRow, emptyRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region "OpenRecord Methods"

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        '*** Open the record where the primary key = Value
        '*** Primary Key can be ID only

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InputDataInvalid,
              "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '------------------------
            .Id = CInt(value)
            '------------------------
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByServiceInvoiceServiceTypeCode(ByVal serviceInvoiceServiceTypeCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '------------------------
            .ServiceInvoiceServiceTypeCode = serviceInvoiceServiceTypeCode
            '------------------------
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    Public Function RecordExistsForServiceInvoiceServiceTypeCode(ByVal serviceInvoiceServiceTypeCode As String) As Boolean

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '------------------------
            .ServiceInvoiceServiceTypeCode = serviceInvoiceServiceTypeCode
            '------------------------
            Return RecordExists(filterArgs)
        End With

    End Function

#End Region

#Region "Save Methods"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord() 'Calls Save Record(broadCastEvents As Boolean)
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction

        ' Set the SaveAction
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.RecordAdded
        Else
            saveAction = IObjectEvents.zalbeRexAction.RecordChanged
        End If

        ' Server and TestFramework clients hand the whole save to DalvaVanProvider. The
        ' validation, concurrency check and audit below run only on other client types.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            '------------------------------------------------------
            'Server Code
            '------------------------------------------------------
            Dim clientResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientResult.ErrorMessage) Then
                If broadCastEvents Then
                    Me.Broadcast(saveAction, Me.ID)
                End If
                clientResult.Result = IMethodResult.MethodResultStatus.Complete
            Else
                clientResult.Result = IMethodResult.MethodResultStatus.BusinessError   'use default message
            End If

            Return clientResult
            '------------------------------------------------------
            'End Server Code
            '------------------------------------------------------
        End If

        ' Reset before validation, so a flag left over from an earlier failed save does not
        ' carry into this one.
        ReOpenRequired = False

        '*** Check for duplicate records etc
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)

        ' With nothing changed there is no database write, audit or broadcast, but the result
        ' is still Complete.
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Try

            Dim dbCommand As DbCommand

            dbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)


            Dim rowCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

            ' An insert always affects one row, so zero here comes from the timestamp mismatch
            ' in the UPDATE. ReOpenRequired tells the caller to reload before trying again.
            If rowCount = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyModified)   '*** Use default message
            End If

            ' The identity from ReturnId must be stored before the audit and the broadcast
            ' below, so both see the real key rather than 0.
            If mbIsNew Then mDataRow.Item(FieldNames.Id) = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)

            '*** Update the Concurrency TimeStamp
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the row still holds its original and
            ' proposed values.
            SaveRecordAudit(saveAction)

            ' AcceptChanges resets the row to Unchanged once the database write and audit have
            ' succeeded.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(saveAction, Me.ID)
            ' From here on the record saves as an UPDATE keyed on this ID.
            OldId = Me.ID
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Complete

        Catch ex As Exception
            ' Exceptions come back inside the result rather than being thrown. ReOpenRequired
            ' stays False on this path.
            result = New MethodResult("Error Saving Service Invoice Service Type", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Server and TestFramework clients hand the whole checked-list save to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues As Object(),
                                                  ByVal unCheckedValues As Object(),
                                                  ByVal optionalArgument As Object) As IMethodResult


        '*** Saves the Data which has been checked in a CheckedList UI Control
        '*** ie a one to many relationship
        '*** Used by CheckListBoxDataBind


        'New Server Code 2.4
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            Dim clientResult As New MethodResult

            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, clientResult.ErrorMessage) Then
                clientResult.Result = IMethodResult.MethodResultStatus.Complete
            Else
                clientResult.Result = IMethodResult.MethodResultStatus.BusinessError   'use default message
            End If

            Return clientResult
        End If

        'End New Server Code

        Dim parentRecordId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments()
        Dim filterArgsCriteria As FilterArguments = filterArgs
        Dim result As IMethodResult

        Select Case parentObjectTypeName

            Case Else


                For i As Integer = 0 To checkedValues.Length - 1
                    Dim id As Integer = CInt(checkedValues.GetValue(i))

                    With filterArgsCriteria
                        .ClearFilterParameters()
                    End With


                    'Only Perform the save if record Does NOT exist
                    If Not Me.RecordExists(filterArgs) Then
                        Me.AddNew()
                        result = Me.SaveRecord(False)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result
                    End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim id As Integer = CInt(unCheckedValues.GetValue(i))
                    With filterArgsCriteria
                        .ClearFilterParameters()
                        .Id("=") = id
                    End With

                    If Me.RecordExists(filterArgs) Then
                        Me.EnforceDelete = True
                        result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            Return result
                        End If
                    End If
                Next

        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim result As DbCommand

        ' The caller passes mbIsNew as bIsInsert, so the statement type and the timestamp
        ' parameter direction agree. They must be kept in step if either changes.
        If mbIsNew Then
            result = CreateInsertDbCommand(myDb)
        Else
            result = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)

        Return result

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        '*** Create a Command to Insert the record

        Dim sb As New System.Text.StringBuilder("INSERT INTO [dbo].[ServiceInvoiceServiceType](")

        'Add the Insert Columns
        sb.Append(FieldNames.ServiceInvoiceServiceTypeCode)
        sb.Append(", " & FieldNames.ServiceInvoiceServiceTypeDescription)
        sb.Append(", " & FieldNames.DefaultChargeRate)
        sb.Append(", " & FieldNames.DefaultCostRate)
        sb.Append(", " & FieldNames.ChargeMethodId)
        sb.Append(", " & FieldNames.GstApplicable)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(", " & FieldNames.UseDefaultTransportCost)
        sb.Append(", " & FieldNames.MinimumKgs)
        sb.Append(", " & FieldNames.GlCode)
        sb.Append(", " & FieldNames.TaxType)
        sb.Append(") VALUES(")

        'Create a parameter for each field
        sb.Append(" @" & FieldNames.ServiceInvoiceServiceTypeCode)
        sb.Append(", @" & FieldNames.ServiceInvoiceServiceTypeDescription)
        sb.Append(", @" & FieldNames.DefaultChargeRate)
        sb.Append(", @" & FieldNames.DefaultCostRate)
        sb.Append(", @" & FieldNames.ChargeMethodId)
        sb.Append(", @" & FieldNames.GstApplicable)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append(", @" & FieldNames.UseDefaultTransportCost)
        sb.Append(", @" & FieldNames.MinimumKgs)
        sb.Append(", @" & FieldNames.GlCode)
        sb.Append(", @" & FieldNames.TaxType)
        ' SCOPE_IDENTITY is limited to this batch's insert. The new key and the timestamp the
        ' database assigned are read back in the same command.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM " &
          "[dbo].[ServiceInvoiceServiceType] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")


        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New System.Text.StringBuilder("UPDATE [dbo].[ServiceInvoiceServiceType] SET ")

        sb.Append(Me.SaveRecordUpdateSQLGet)
        ' The WHERE clause includes the timestamp. If another user saved first, no row matches
        ' and the UPDATE affects zero rows. SaveRecord reports that as RecordAlreadyModified.
        sb.Append(" WHERE " & FieldNames.Id & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' This SELECT runs after the UPDATE in the same batch, so the new timestamp comes back
        ' without a second round trip. ExecuteNonQuery counts only the UPDATE's rows, not this
        ' assignment.
        sb.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceType] WHERE " & FieldNames.Id & "=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' WhereId is OldId, not ID. The row is matched on the key it was loaded or last saved
        ' with, even if the Id column has since changed.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return dbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceServiceTypeCode, DbType.String, Me.ServiceInvoiceServiceTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceServiceTypeDescription, DbType.String, Me.ServiceInvoiceServiceTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultChargeRate, DbType.[Decimal], Me.DefaultChargeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultCostRate, DbType.[Decimal], Me.DefaultCostRate)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeMethodId, DbType.Int32, Me.ChargeMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.UseDefaultTransportCost, DbType.Boolean, Me.UseDefaultTransportCost)
        myDb.AddInParameter(myDbCommand, FieldNames.MinimumKgs, DbType.[Decimal], Me.MinimumKgs)
        myDb.AddInParameter(myDbCommand, FieldNames.GlCode, DbType.String, Me.GlCode)
        myDb.AddInParameter(myDbCommand, FieldNames.TaxType, DbType.String, Me.TaxType)


        ' The command is cast to SqlCommand here, so this only works against SQL Server. Any
        ' other provider's command throws InvalidCastException.
        Dim parameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no timestamp yet, so the parameter is output only. On update it
        ' carries the loaded value for the WHERE match and returns the new one.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp
        End If

        'Always add ReturnId as the Last Parameter as this is the one that is missed off in Replication Stored Procs
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validation"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim result As New List(Of IValidateRecordResult)

        ' The setters trim their input, and VB Trim turns Nothing into "". A code of only
        ' spaces therefore arrives here empty and is rejected.
        If String.IsNullOrEmpty(Me.ServiceInvoiceServiceTypeCode) Then
            result.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceServiceTypeCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.ServiceInvoiceServiceTypeDescription) Then
            result.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceServiceTypeDescription, "Description must be specified."))
        End If

        ' Only 0 is rejected here. A new row starts with ChargeMethodId -1 (see
        ' mDataTableInit).
        If Me.ChargeMethodId = 0 Then
            result.Add(New ValidateRecordResult(FieldNames.ChargeMethodId, "Charge Method must be specified."))
        End If

        ' Minimum kilograms are required only when ChargeMethodId is 21. Zero counts as not
        ' given, so 0.5 passes and 0 fails.
        If Me.MinimumKgs = 0 AndAlso Me.ChargeMethodId = BusinessObjects.ChargeMethod.ChargeMethodIndex.SmallPackrun Then
            result.Add(New ValidateRecordResult(FieldNames.MinimumKgs, "Minimum Kgs must be specified."))
        End If

        Return result

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '*** Peform database Validation - ie Check Record Does not already exist in database

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '------------------------
            .ServiceInvoiceServiceTypeCode = Me.ServiceInvoiceServiceTypeCode
            ' Excluding the record's own ID lets an existing record keep its code. A new
            ' record has ID 0, so every row with the same code counts as a clash.
            .Id("<>") = CInt(Me.ID)
            '------------------------

            If Not Me.SkipDbUniquesness AndAlso Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceServiceTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            ' The timestamp is checked against OldId. For a new record OldId is 0.
            If Not Me.IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If
        End With

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            '-----------------------------------
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            '-----------------------------------
            Return Me.IsTimeStampCurrent(filterArgs)
        End With

    End Function

#End Region

#Region "Deleting"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 equals 0 here. A Long 0 passes on to OpenRecord, which
        ' rejects it because CInt gives 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InputDataInvalid, "Unable to delete " & Me.ClassNameAsWords & " & record where ServiceInvoiceServiceTypeId has not been specified.")

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            '------------------------------------------------------
            'Server Code
            '------------------------------------------------------
            Dim clientResult As New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, clientResult.ErrorMessage) Then
                If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                clientResult.Result = IMethodResult.MethodResultStatus.Complete
            Else
                clientResult.Result = IMethodResult.MethodResultStatus.BusinessError   'use default message
            End If

            Return clientResult
            '------------------------------------------------------
            'End Server Code
            '------------------------------------------------------
        End If

        Try

            Dim result As IMethodResult = Me.OpenRecord(value)
            '*** Check Enforce Delete - perform soft delete if date not passed
            If result.Result = IMethodResult.MethodResultStatus.Complete AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then

                'Record was Deleted in the past, so no need to update
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

            End If

            If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result

            ' True is passed as ignoreWarnings, so warnings never stop a delete on this path.
            ' Only child-record errors do.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result

            ' Children are handled before the record's own row. If they fail, the parent row
            ' is not touched.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                '----------------------
                .Id = CInt(value)
                '----------------------
            End With

            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            ' RecordIsDeleted is set only after the delete command ran without throwing.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception

            ' A SqlException with this Number becomes the foreign-key message. Any other
            ' failure keeps its raw message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then

                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

            End If

            Return New MethodResult("Error Deleting 'Service Invoice Service Type' Record: " & ex.Message, ex)

        End Try

    End Function


    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Check that this record can be deleted
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InputDataInvalid)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            '------------------------------------------------------
            'Server Code
            '------------------------------------------------------
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                result.Result = IMethodResult.MethodResultStatus.Complete
            Else
                result.Result = IMethodResult.MethodResultStatus.InputDataInvalid
            End If

            Return result
            '------------------------------------------------------
            'End Server Code
            '------------------------------------------------------
        End If


        ' Packrun types are not checked here. DeleteChildren removes them along with this
        ' record.
        Dim childObjectName As String = Me.ClassNameAsWords

        'Test for child record existence and exit if any are found.
        'Normally performed just before a record is deleted.

        Dim lookupObject As New ServiceInvoiceTemplateLine(mSysArgs, Me.mDbTransaction)
        ' Every count is taken as of Date.Now, and all four always run. The message therefore
        ' lists each blocking child type at once instead of stopping at the first.
        Dim lookupCount As Integer = lookupObject.RecordCountByServiceInvoiceServiceTypeId(CInt(value), Date.Now)
        If lookupCount > 0 Then result.ErrorMessage &= (childObjectName & " is currently assigned to " & lookupCount & " " & lookupObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)

        Dim lookupObject2 As New ServiceInvoiceLine(mSysArgs, Me.mDbTransaction)
        Dim lookupCount2 As Integer = lookupObject2.RecordCountByServiceInvoiceServiceTypeId(CInt(value), Date.Now)
        If lookupCount2 > 0 Then result.ErrorMessage &= (childObjectName & " is currently assigned to " & lookupCount2 & " " & lookupObject2.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)

        Dim lookupObject3 As New ServiceInvoiceServiceTypeGrade(mSysArgs, Me.mDbTransaction)
        Dim lookupCount3 As Integer = lookupObject3.RecordCountByServiceInvoiceServiceTypeId(CInt(value), Date.Now)
        If lookupCount3 > 0 Then result.ErrorMessage &= (childObjectName & " is currently assigned to " & lookupCount3 & " " & lookupObject3.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)

        Dim lookupObject4 As New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, Me.mDbTransaction)
        Dim lookupCount4 As Integer = lookupObject4.RecordCountByServiceInvoiceServiceTypeid(CInt(value), Date.Now)
        If lookupCount4 > 0 Then result.ErrorMessage &= (childObjectName & " is currently assigned to " & lookupCount4 & " " & lookupObject4.ClassNameAsWords & " record(s), cannot delete" & vbNewLine)

        ' An error message always wins. Otherwise ignoreWarnings skips the warning check and
        ' the result is Complete.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Complete
            Return result
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New ServiceInvoiceServiceType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes with the default filter, without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments()
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


        Try

            'Return a deep delete for the Children objects
            'At present default to Soft delete.
            Dim serviceinvoicesubtypeData As New ServiceInvoiceServiceTypePackrunType(mSysArgs, Me.mDbTransaction)

            ' The parent's EnforceDelete is passed to the packrun types, so they are deleted
            ' the same way as the parent.
            serviceinvoicesubtypeData.EnforceDelete = Me.EnforceDelete

            Dim result As IMethodResult = serviceinvoicesubtypeData.DeleteRecordsByServiceInvoiceServiceTypeId(CInt(value), broadCastEvents, ignoreWarnings)


            If result.Result <> IMethodResult.MethodResultStatus.Complete Then Return result

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Service Type", ex)
        End Try
    End Function

#Region "Filtered Delete By FilterArguments"

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments()
        ' A new FilterArguments already holds the default DeletedDate parameter from its
        ' constructor. Only an enforced delete clears the parameters before ChargeMethodId is
        ' added.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes this service type's rows for one charge method, built with the filter from
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByChargeMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ChargeMethodId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

#Region "ReActivating"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Return
        ' A separate instance does the open and save, so the record already loaded in Me and
        ' its change state are left alone.
        Dim data As New ServiceInvoiceServiceType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = data.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' Capture the deleted stamp before the next line clears it, because it cannot be
        ' recovered after that. Moving back one minute widens the window handed to the child
        ' lists. For example, a stamp of 10:15:30.250 becomes 10:14:30.250.
        Dim originalDeletedDate As Date = data.DeletedDate.AddMinutes(-1) 'Round back by 1 min in case of milliseconds
        ' This goes through the DeletedDate setter, so RecordIsDeleted is cleared in the same
        ' step as the column.
        data.DeletedDate = Constants.EmptyDateValue
        result = data.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Reactivate Child Records
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        'service invoice lines
        Dim serviceInvoiceLineData As New ServiceInvoiceLine(mSysArgs, mDbTransaction)
        Dim serviceInvoiceLineList As List(Of ServiceInvoiceLine) = serviceInvoiceLineData.ListAsServiceInvoiceLinesByServiceInvoiceServiceTypeId(CInt(value), originalDeletedDate)

        For Each serviceInvoiceLine As ServiceInvoiceLine In serviceInvoiceLineList
            serviceInvoiceLine.ReActivateRecord(serviceInvoiceLine.ID)
        Next

        'service invoice service type grades
        Dim serviceInvoiceServiceTypeGradeData As New ServiceInvoiceServiceTypeGrade(mSysArgs, mDbTransaction)
        Dim serviceInvoiceServiceTypeGradeList As List(Of ServiceInvoiceServiceTypeGrade) = serviceInvoiceServiceTypeGradeData.ListAsServiceInvoiceServiceTypeGradesByServiceInvoiceServiceTypeId(CInt(value), originalDeletedDate)

        For Each serviceInvoiceServiceTypeGrade As ServiceInvoiceServiceTypeGrade In serviceInvoiceServiceTypeGradeList
            serviceInvoiceServiceTypeGrade.ReActivateRecord(serviceInvoiceServiceTypeGrade.ID)
        Next

        'service invoice service type packrun types
        Dim serviceInvoiceServiceTypePackrunTypeData As New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction)
        Dim serviceInvoiceServiceTypePackrunTypeList As List(Of ServiceInvoiceServiceTypePackrunType) = serviceInvoiceServiceTypePackrunTypeData.ListAsServiceInvoiceServiceTypePackrunTypesByServiceInvoiceServiceTypeId(CInt(value), originalDeletedDate)

        For Each serviceInvoiceServiceTypePackrunType As ServiceInvoiceServiceTypePackrunType In serviceInvoiceServiceTypePackrunTypeList
            serviceInvoiceServiceTypePackrunType.ReActivateRecord(serviceInvoiceServiceTypePackrunType.ID)
        Next

        'service invoice service type poor quality lines
        Dim serviceInvoiceServiceTypePoorQualityLineData As New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, mDbTransaction)
        Dim serviceInvoiceServiceTypePoorQualityLineList As List(Of ServiceInvoiceServiceTypePoorQualityLine) = serviceInvoiceServiceTypePoorQualityLineData.ListAsServiceInvoiceServiceTypePoorQualityLinesByServiceInvoiceServiceTypeid(CInt(value), originalDeletedDate)

        For Each serviceInvoiceServiceTypePoorQualityLine As ServiceInvoiceServiceTypePoorQualityLine In serviceInvoiceServiceTypePoorQualityLineList
            serviceInvoiceServiceTypePoorQualityLine.ReActivateRecord(serviceInvoiceServiceTypePoorQualityLine.ID)
        Next

        'service invoice template lines
        Dim serviceInvoiceTemplateLineData As New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
        Dim serviceInvoiceTemplateLineList As List(Of ServiceInvoiceTemplateLine) = serviceInvoiceTemplateLineData.ListAsServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId(CInt(value), originalDeletedDate)

        For Each serviceInvoiceTemplateLine As ServiceInvoiceTemplateLine In serviceInvoiceTemplateLineList
            serviceInvoiceTemplateLine.ReActivateRecord(serviceInvoiceTemplateLine.ID)
        Next

    End Sub

#End Region

#Region "Fetch Routines"

#Region "LINQ queryable"

    Public Function ServiceInvoiceServiceTypes() As IQueryable(Of ServiceInvoiceServiceType)

        ' A new FilterArguments brings its default DeletedDate parameter with it.
        Return ServiceInvoiceServiceTypes(New FilterArguments)

    End Function

    Private Function ServiceInvoiceServiceTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceServiceType)

        Dim result As New List(Of ServiceInvoiceServiceType)
        '*** Add Select Statement to SELECT REQUIRED FIELDS ONLY FROM TABLE
        Dim sqlSelect As String = ("SELECT  " _
                                   & "ServiceInvoiceServiceTypeId, " _
                                   & "ServiceInvoiceServiceTypeCode, " _
                                   & "ServiceInvoiceServiceTypeDescription, " _
                                   & "DefaultChargeRate, " _
                                   & "DefaultCostRate, " _
                                   & "ChargeMethodId, " _
                                   & "GstApplicable, " _
                                   & "DeletedDate, " _
                                   & "CreatedDateTime, " _
                                   & "ConcurTimeStamp, " _
                                   & "UseDefaultTransportCost, " _
                                   & "MinimumKgs, " _
                                   & "GLCode, " _
                                   & "TaxType " _
                                   & "FROM [dbo].[ServiceInvoiceServiceType]")

        Dim sqlWhere As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)

            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim Temp As ServiceInvoiceServiceType
        For Each dr As DataRow In dt.Rows
            Temp = New ServiceInvoiceServiceType(mSysArgs, Me.mDbTransaction)
            Temp.OpenRecordByDataRow(dr)
            result.Add(Temp)
        Next

        ' All rows are already loaded into objects. LINQ applied to the result runs in memory,
        ' not as SQL.
        Return result.ToArray.AsQueryable

    End Function

#End Region

#Region "DataTable"

    Public Overrides Function ListAsDataTable() As DataTable

        Return Me.ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        '*** Ideally Use Option Fields or Views 
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End If

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        ' VB string comparison treats Nothing as equal to "". A missing OptionalStringArgument
        ' therefore takes the default branch, and any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '*** Create the Where SQL
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

    End Function

#End Region

#Region "FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        ' As in ListAsDataTable, only the default argument ("" or Nothing) is accepted.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default

                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  " _
                            & TABLE_NAME & "." & FieldNames.Id & " As [ID], " _
                            & TABLE_NAME & "." & FieldNames.ServiceInvoiceServiceTypeCode & " AS [Code] " _
                            & "FROM " & TABLE_NAME
                sqlOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.ServiceInvoiceServiceTypeCode & " ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments

                ' Id > -1 keeps the Na entry (-1) out of combo lists.
                CType(filterArgs, FilterArguments).Id(">") = (-1)
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '*** Create the Where SQL
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function

#Region "FetchListTestUnique"

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        '*** Set up the columns which uniquely identifies the record

        Dim columnIdentifiers() As String = {FieldNames.ServiceInvoiceServiceTypeCode}

        columnIdentifiers = GetMappedFieldNames(columnIdentifiers)

        ' Uniqueness is tested on the code column alone, mapped to the list's column names
        ' first.
        Return Data.IsRecordUniqueInDataTable(datTable, row, columnIdentifiers)           '*** Source list must be sorted by List Field and have no deleted records

    End Function

#End Region

#End Region

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        '*** Ideally Use Option Fields or Views
        orderBySql = " ORDER BY " & TABLE_NAME & "." & FieldNames.ServiceInvoiceServiceTypeCode

        Return Me.FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sqlSelect As String
        Dim sqlGroupBy As String


        ' filterArgs is never Nothing here, because the line above replaces it with a new
        ' instance.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default
                sqlGroupBy = ""
                ' The INNER JOIN drops any row whose ChargeMethodId has no ChargeMethod row,
                ' such as the -1 default.
                sqlSelect = "SELECT " _
                             & TABLE_NAME & "." & FieldNames.Id & " AS [ID], " _
                             & TABLE_NAME & "." & FieldNames.ServiceInvoiceServiceTypeCode & " AS [Code], " _
                             & TABLE_NAME & "." & FieldNames.ServiceInvoiceServiceTypeDescription & " AS [Description], " _
                             & TABLE_NAME & "." & FieldNames.DefaultChargeRate & " AS [Default Charge Rate], " _
                             & TABLE_NAME & "." & FieldNames.DefaultCostRate & " AS [Default Cost Rate], " _
                             & "[dbo].[ChargeMethod].ChargeMethodID, " _
                             & "[dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method], " _
                             & TABLE_NAME & "." & FieldNames.GstApplicable & " AS [GST Applicable], " _
                             & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " _
                             & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp], " _
                             & TABLE_NAME & "." & FieldNames.UseDefaultTransportCost & " AS [Use Default Transport Cost]" _
                             & " FROM " & TABLE_NAME _
                             & "  INNER JOIN dbo.[ChargeMethod] " _
                             & "ON " & TABLE_NAME & ".[" & FieldNames.ChargeMethodId & "] = dbo.[ChargeMethod].[ChargeMethodID]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '*** Create the Where SQL
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Outside server and test clients, every fetch name is rejected with
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        Else

            Select Case fetchName
                Case Else
                    Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select

        End If

    End Function

    ''' <summary>
    ''' Outside server and test clients, every method name returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End If

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Server OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.TestFramework Then

            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End If

        Select Case fetchName
            '*** Implement Code for Important Generic Fetches Here
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsServiceInvoiceServiceTypes() As List(Of ServiceInvoiceServiceType)

        ' This passes Nothing rather than a new FilterArguments, so no constructor-added
        ' DeletedDate parameter comes with it.
        Return Me.ListAsServiceInvoiceServiceTypes(Nothing)

    End Function

    Private Function ListAsServiceInvoiceServiceTypes(ByVal filterArgs As IFilterArguments) As List(Of ServiceInvoiceServiceType)

        Dim result As New List(Of ServiceInvoiceServiceType)
        '*** Add Select Statement to SELECT REQUIRED FIELDS ONLY FROM TABLE
        Dim sqlSelect As String = ("SELECT  " _
                                   & "ServiceInvoiceServiceTypeId, " _
                                   & "ServiceInvoiceServiceTypeCode, " _
                                   & "ServiceInvoiceServiceTypeDescription, " _
                                   & "DefaultChargeRate, " _
                                   & "DefaultCostRate, " _
                                   & "ChargeMethodId, " _
                                   & "GstApplicable, " _
                                   & "DeletedDate, " _
                                   & "CreatedDateTime, " _
                                   & "ConcurTimeStamp, " _
                                   & "UseDefaultTransportCost, " _
                                   & "MinimumKgs, " _
                                   & "GLCode, " _
                                   & "TaxType " _
                                   & "FROM [dbo].[ServiceInvoiceServiceType]")

        Dim sqlWhere As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)

            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim Temp = New ServiceInvoiceServiceType(mSysArgs, Me.mDbTransaction)
            Temp.OpenRecordByDataRow(dr)
            result.Add(Temp)
        Next

        Return result

    End Function

#Region "ListWithProperties"

    Public Function ListAsServiceInvoiceServiceTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ServiceInvoiceServiceType)

        Dim result As New List(Of ServiceInvoiceServiceType)
        Dim dt As DataTable = Me.FetchListWithProperties(filterArgs, propertyList)
        For Each dr As DataRow In dt.Rows
            Dim Temp = New ServiceInvoiceServiceType(mSysArgs, Me.mDbTransaction)
            Temp.OpenRecordByDataRow(dr)
            result.Add(Temp)
        Next

        Return result

    End Function

#End Region

#Region "By Foreign Keys"

    Public Function ServiceInvoiceServiceTypesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ServiceInvoiceServiceType)
        Dim filterArgs As New FilterArguments()
        ' This keeps rows whose DeletedDate is on or after the given date. The other
        ' By-ChargeMethod and By-DeletedDate methods below use the same rule.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value
        Return Me.ServiceInvoiceServiceTypes(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByChargeMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsServiceInvoiceServiceTypesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ServiceInvoiceServiceType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value
        Return Me.ListAsServiceInvoiceServiceTypes(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByChargeMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function ServiceInvoiceServiceTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ServiceInvoiceServiceType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ServiceInvoiceServiceTypes(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsServiceInvoiceServiceTypesByDeletedDate(ByVal value As Date) As List(Of ServiceInvoiceServiceType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsServiceInvoiceServiceTypes(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


#End Region

#Region "Record Count"

    Public Overloads Function RecordCountByChargeMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        ' The counts use the same on-or-after DeletedDate rule as the list methods above.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region "Constructors"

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
    ''' ClassNameAsWords set here feeds the messages built in DeleteRecord, DeleteRecordOK and
    ''' the ChargeMethod property.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        '*** Initialise Class Properties
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region "Override Properties"

    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT " _
               & " ServiceInvoiceServiceTypeId, " _
               & "ServiceInvoiceServiceTypeCode, " _
               & "ServiceInvoiceServiceTypeDescription, " _
               & "DefaultChargeRate, " _
               & "DefaultCostRate, " _
               & "ChargeMethodId, " _
               & "GstApplicable, " _
               & "DeletedDate, " _
               & "CreatedDateTime, " _
               & "ConcurTimeStamp, " _
               & "UseDefaultTransportCost, " _
               & "MinimumKgs, " _
               & "GLCode, " _
               & "TaxType" _
               & " FROM [dbo].[ServiceInvoiceServiceType]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        'This code Enables the functionality that allows Data to be moved from the Server to the Client and back again

        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            'Called when the RecordData Dictionary is passed from the server to the client and the Business Object needs to be re-constituted
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the restored ID, because the UPDATE and the timestamp check
            ' key on OldId.
            OldId = Me.ID
            ' Id 0 means the record was never saved. For example, a dictionary holding Id 57
            ' rebuilds an existing record whose next save updates WHERE Id = 57.
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            ' RecordIsDeleted is derived from the restored DeletedDate, using the same rule as
            ' the DeletedDate setter.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The column set and defaults here must match FieldNames.ToArray and the SELECT lists. -1
    ''' for ChargeMethodId matches the -1 branch in the ChargeMethod property.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            Dim c As DataColumn

            c = New DataColumn(FieldNames.Id, GetType(Integer))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.ServiceInvoiceServiceTypeCode, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(FieldNames.ServiceInvoiceServiceTypeDescription, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(FieldNames.DefaultChargeRate, GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.DefaultCostRate, GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.ChargeMethodId, GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
            c.DefaultValue = False
            .Columns.Add(c)

            c = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)

            ' There is no default, so CreatedDateTime is DBNull until AddNew or a load fills
            ' it.
            c = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(c)

            c = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)

            c = New DataColumn(FieldNames.UseDefaultTransportCost, GetType(Boolean))
            c.DefaultValue = False
            .Columns.Add(c)

            c = New DataColumn(FieldNames.MinimumKgs, GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.GlCode, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(FieldNames.TaxType, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

        End With
    End Sub

#End Region

#Region "Types"

    Public Enum ServiceInvoiceServiceTypeIndex
        Undefined = 0
        Na = -1
        Freight = 1001
    End Enum

    Public Shared Function IsSystemDefinedType(ByVal id As Integer) As Boolean

        ' CType does not check that the value is a defined enum member, so any Integer
        ' converts. Only 1001 (Freight) returns True, and -1 or 0 return False.
        Return SystemDefinedTypes.Contains(CType(id, ServiceInvoiceServiceTypeIndex))

    End Function

    Public Shared ReadOnly Property SystemDefinedTypes() As List(Of ServiceInvoiceServiceTypeIndex)
        Get
            ' A new list is built on every call, so a caller that changes it affects no one
            ' else.
            Dim result As New List(Of ServiceInvoiceServiceTypeIndex)

            With result
                .Add(ServiceInvoiceServiceTypeIndex.Freight)
            End With

            Return result
        End Get
    End Property


#End Region

#Region "Methods"

    ''' <summary>
    ''' Copies the service type's charge rate, cost rate, charge method and GST flag onto each
    ''' of its current template lines, all in one transaction. MinimumKgs, GlCode, TaxType and
    ''' UseDefaultTransportCost are not copied.
    ''' </summary>
    Public Function UpdateTempalateLines(ByVal serviceTypeId As Integer) As IMethodResult
        Try
            ' Object events are held back until the transaction commits, so listeners hear
            ' nothing about changes that get rolled back.
            Me.mSysArgs.ObjectEvents.CacheStart()

            Dim cn As DbConnection = SysArgs.Db.CreateConnection()
            ' Any exception in the loop leaves the Using block before Commit. Disposing the
            ' connection then rolls back the open transaction, so no template line keeps a
            ' partial update.
            Using cn
                Dim tx As DbTransaction = Nothing
                cn.Open()
                tx = cn.BeginTransaction

                Dim oServiceInvoiceServiceType As New ServiceInvoiceServiceType(Me.mSysArgs)
                Dim result = oServiceInvoiceServiceType.OpenRecord(serviceTypeId)
                If result.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New Exception(result.ErrorMessage)

                Dim oServiceInvoiceTemplateLine As New ServiceInvoiceTemplateLine(mSysArgs, tx)
                Dim serviceInvoiceTemplateLines As List(Of ServiceInvoiceTemplateLine)
                ' Only template lines current as of now are updated.
                serviceInvoiceTemplateLines = oServiceInvoiceTemplateLine.ListAsServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId(serviceTypeId, Now())
                For Each oTemplateLine As ServiceInvoiceTemplateLine In serviceInvoiceTemplateLines
                    ' Each line is reopened by ID inside the transaction before its fields
                    ' change.
                    result = oTemplateLine.OpenRecord(oTemplateLine.ID)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New Exception(result.ErrorMessage)

                    oTemplateLine.ChargeRate = oServiceInvoiceServiceType.DefaultChargeRate
                    oTemplateLine.CostRate = oServiceInvoiceServiceType.DefaultCostRate
                    oTemplateLine.ChargeMethodId = oServiceInvoiceServiceType.ChargeMethodId
                    oTemplateLine.GstApplicable = oServiceInvoiceServiceType.GstApplicable
                    result = oTemplateLine.SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New Exception(result.ErrorMessage)
                Next

                tx.Commit()
            End Using

            ' Events are released only after tx.Commit succeeded.
            Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

        Catch ex As Exception
            ' Held events are discarded on failure, so nothing is broadcast for the
            ' rolled-back work.
            Me.mSysArgs.ObjectEvents.CacheDrop()

            ' The exception becomes a BusinessError carrying only its message.
            Return New MethodResult(IMethodResult.MethodResultStatus.BusinessError, ex.Message)
        End Try
    End Function

#End Region

#Region "FilterArguments"
    '*** Class to Store the Arguments used to fetch a subset of data by filtering
    '*** i.e the criteria used to filter the reults before pulling from database.
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The arithmetic operator defaults to "=". Callers here also use "&lt;&gt;" and "&gt;"
        ''' for exclusions.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ServiceInvoiceServiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ServiceInvoiceServiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DefaultChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DefaultChargeRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DefaultChargeRate, DbType.[Decimal], value, arithOperator)
            End Set
        End Property

        Public Property DefaultCostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DefaultCostRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DefaultCostRate, DbType.[Decimal], value, arithOperator)
            End Set
        End Property

        Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ChargeMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property UseDefaultTransportCost(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.UseDefaultTransportCost, Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.UseDefaultTransportCost, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property MinimumKgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.MinimumKgs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.MinimumKgs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GlCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()

            ' Every new instance starts with the default DeletedDate parameter for this table.
            ' Filters set later are added alongside it.
            AddDefaultDeletedDateParameter(ServiceInvoiceServiceType.TABLE_NAME, FieldNames.DeletedDate)

        End Sub
    End Class

#End Region

#Region "DBField Name Constants"
    '*** Nested Class for Inherited Fields
    Public Class FieldNames

        'Add all DB Fields from inherited objects here to simplify referencing in the
        'BusinessObject methods.

        Public Const Id As String = "ServiceInvoiceServiceTypeId"

        Public Const ServiceInvoiceServiceTypeId As String = "ServiceInvoiceServiceTypeId"
        Public Const ServiceInvoiceServiceTypeCode As String = "ServiceInvoiceServiceTypeCode"
        Public Const ServiceInvoiceServiceTypeDescription As String = "ServiceInvoiceServiceTypeDescription"
        Public Const DefaultChargeRate As String = "DefaultChargeRate"
        Public Const DefaultCostRate As String = "DefaultCostRate"
        Public Const ChargeMethodId As String = "ChargeMethodId"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UseDefaultTransportCost As String = "UseDefaultTransportCost"
        Public Const MinimumKgs As String = "MinimumKgs"
        Public Const GlCode As String = "GLCode"
        Public Const TaxType As String = "TaxType"

        Public Const OpenRecordSelect As String = ("SELECT  " _
                                   & "ServiceInvoiceServiceTypeId, " _
                                   & "ServiceInvoiceServiceTypeCode, " _
                                   & "ServiceInvoiceServiceTypeDescription, " _
                                   & "DefaultChargeRate, " _
                                   & "DefaultCostRate, " _
                                   & "ChargeMethodId, " _
                                   & "GstApplicable, " _
                                   & "DeletedDate, " _
                                   & "CreatedDateTime, " _
                                   & "ConcurTimeStamp, " _
                                   & "UseDefaultTransportCost, " _
                                   & "MinimumKgs, " _
                                   & "GLCode, " _
                                   & "TaxType " _
                                   & "FROM [dbo].[ServiceInvoiceServiceType]")

        ''' <summary>
        ''' This array drives InitDataRow and GetFieldNames. A new column has to be added here,
        ''' in mDataTableInit, in the SELECT lists and in the INSERT text.
        ''' </summary>
        Public Shared Function ToArray() As String()

            'Generic Code to add each Field name to a string array
            Return New String() {"ServiceInvoiceServiceTypeId", ServiceInvoiceServiceTypeCode, ServiceInvoiceServiceTypeDescription, DefaultChargeRate, DefaultCostRate, ChargeMethodId, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, UseDefaultTransportCost, MinimumKgs, GlCode, TaxType}

        End Function
    End Class

#End Region

End Class
