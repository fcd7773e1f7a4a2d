' Maps rows of the SupplierCostsTemplates table, each linking one supplier to one operational cost
' template, onto a business object whose whole state lives in one DataRow, mDataRow, shaped by
' mDataTableInit. Queries go through FilterArguments, which turn property assignments into WHERE
' parameters, and through SQL built here and run by the shared Data helpers. Most public
' operations branch on mSysArgs.ClientType: JavaScript and web-service clients hand the call to
' DalvaVanProvider, and other clients run the local SQL path. Local saves rely on OldId, mbIsNew
' and the ConcurTimeStamp row version agreeing with the stored row.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Text
Imports System.Data.Common
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports Torvovia.CoolstoreMap
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' One supplier-to-template link. The Supplier and OperationalCostTemplate properties open the
''' linked records on demand, and the table is soft-deleted through DeletedDate, with
''' UsesDeletedDate switched on in NewCommon.
''' </summary>
<DataContract()>
Public Class SupplierCostsTemplates : Inherits BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME is also the literal SupplierId column and parameter name in the insert
    ''' SQL, the data table, the filter arguments and the save parameters, so changing it renames
    ''' that column everywhere it is used in this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierId"
    Public Const ClassNameToText As String = "Supplier Costs Templates"
    Public Const TABLE_NAME As String = "[dbo].[SupplierCostsTemplates]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Cached related objects. Each is created on first access, reopened only when its ID no longer
    ''' matches the key column, and set back to Nothing when opening fails.
    ''' </summary>
    Private _supplier As Supplier
    Private _operationalCostTemplate As OperationalCostTemplate
    ''' <summary>
    ''' ValidateRecordUsingDatabase files this message under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored row version differs from the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"
    ''' <summary>
    ''' Used only by the local ListAsDataTable. It selects just the three key columns, so
    ''' DeletedDate, CreatedDateTime and ConcurTimeStamp are absent from that result.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierCostsTemplatesId, SupplierId, OperationalCostTemplateId FROM SupplierCostsTemplates"

    ''' <summary>
    ''' Stores filter parameters keyed by table and column. Each property's optional arithOperator
    ''' becomes the comparison: DeletedDate("&gt;=") = d filters DeletedDate &gt;= d, and the plain
    ''' form uses "=". A getter returns the stored filter value, or its default of 0 or Nothing when
    ''' no filter is set.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierCostsTemplatesId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SupplierCostsTemplatesId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OperationalCostTemplateId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "OperationalCostTemplateId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Puts a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this binary filter together with Id, so a row matches on both
        ''' its key and its row version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with the default DeletedDate parameter from
        ''' AddDefaultDeletedDateParameter. Callers in this class that filter by key or by a
        ''' supplier and template pair call ClearFilterParameters before setting their values.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Turns a property name used in a filter expression into its column. The key property is
    ''' matched as "ID" in upper case. Any name not listed, such as "Supplier", throws
    ''' NotSupportedException and never returns Nothing.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim retval As String
        Select Case m.Name
            Case "ID"
                retval = "SupplierCostsTemplatesId"
            Case "SupplierId"
                retval = "SupplierId"
            Case "OperationalCostTemplateId"
                retval = "OperationalCostTemplateId"
            Case "DeletedDate"
                retval = "DeletedDate"
            Case "CreatedDateTime"
                retval = "CreatedDateTime"
            Case "ConcurTimeStamp"
                retval = "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException(("Using the property '" _
                                + (m.Name + "' in filter expressions is not supported.")))
        End Select
        Return retval
    End Function

    ''' <summary>
    ''' Id and SupplierCostsTemplatesId name the same key column. OpenRecordSelect repeats the text
    ''' returned by GetOpenRecordSelect, so the two must change together.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SupplierCostsTemplatesId"
        Public Const SupplierCostsTemplatesId As String = "SupplierCostsTemplatesId"
        Public Const SupplierId As String = "SupplierId"
        Public Const OperationalCostTemplateId As String = "OperationalCostTemplateId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  SupplierCostsTemplatesId, SupplierId, OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates]"
        ''' <summary>
        ''' Returns the six columns in the same order as OpenRecordSelect. InitDataRow and
        ''' GetFieldNames both take their column list from here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"SupplierCostsTemplatesId", "SupplierId", OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Returning False keeps this type out of the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


#Region "Common Methods"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Describes the record by its SupplierId alone: SupplierId 42 gives "42". ToString returns the
    ''' same text, so two links for one supplier describe alike.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get
            Dim sb As StringBuilder = New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SupplierId.ToString)
            Return sb.ToString
        End Get

    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SupplierCostsTemplatesId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SupplierCostsTemplatesId"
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
    ''' A DBNull key reads as 0, the same value mDataTableInit gives new rows. Writing Nothing or
    ''' DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("SupplierCostsTemplatesId")) Then
                Return 0
            Else
                Return mDataRow("SupplierCostsTemplatesId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SupplierCostsTemplatesId") = DBNull.Value
            Else
                mDataRow("SupplierCostsTemplatesId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' mDataTableInit gives this column a default of -1, which the Supplier property answers with a
    ''' blank record. The getter converts the stored object to Integer, so a DBNull value here fails
    ''' conversion.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Supplier is required")>
    <DisplayName("Supplier")>
    <RadListFilter(True, 0)>
    <UIHint("DDLSuppliers")>
    Public Overloads Property SupplierId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached Supplier, opened on this record's transaction. If the cache holds
    ''' supplier 7 and SupplierId is now 9, OpenRecord(9) reloads it. If SupplierId is still 7, no
    ''' query runs. A failed open clears the cache and throws ApplicationException with the open
    ''' result's error message.
    ''' </summary>
    Public Overloads ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If

            With _supplier
                If CInt(.ID) <> SupplierId Then

                    ' -1 is the column default for a link whose supplier is not chosen yet, so a
                    ' blank Supplier is returned rather than opening id -1.
                    If SupplierId = -1 Then
                        .AddNew()

                    Else
                        Dim res As IMethodResult
                        res = .OpenRecord(SupplierId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache before throwing makes the next access start again
                            ' from a new Supplier rather than reuse the instance whose open
                            ' failed.
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _supplier

        End Get

    End Property

    <RadPropertyKey(TABLE_NAME, "OperationalCostTemplateId")>
    <Required(ErrorMessage:="Operational Cost Template is required")>
    <DisplayName("Operational Cost Template")>
    <RadListFilter(True, 0)>
    <UIHint("DDLOperationalCostTemplates")>
    Public Overloads Property OperationalCostTemplateId() As Integer
        Get
            Return mDataRow("OperationalCostTemplateId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("OperationalCostTemplateId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Supplier. The key column defaults to 0 rather than -1, though, so the -1 branch
    ''' runs only when that value is assigned explicitly.
    ''' </summary>
    Public Overloads ReadOnly Property OperationalCostTemplate() As OperationalCostTemplate
        Get
            If _operationalCostTemplate Is Nothing Then
                _operationalCostTemplate = New OperationalCostTemplate(mSysArgs, mDbTransaction)
                _operationalCostTemplate.AddNew()
            End If

            With _operationalCostTemplate
                If CInt(.ID) <> OperationalCostTemplateId Then

                    If OperationalCostTemplateId = -1 Then
                        .AddNew()

                    Else
                        Dim res As IMethodResult
                        res = .OpenRecord(OperationalCostTemplateId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _operationalCostTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _operationalCostTemplate

        End Get

    End Property

    ''' <summary>
    ''' Constants.EmptyDateValue marks a live row. Assigning Nothing stores EmptyDateValue and
    ''' clears RecordIsDeleted. Any other date is stored and sets RecordIsDeleted, so assigning the
    ''' current time soft-deletes the record in memory until the next save writes it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew fills this with the local time, but the insert SQL does not send this column. A
    ''' DBNull value reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property

    ''' <summary>
    ''' Each insert or update writes the new row version back here, and the next update sends it as
    ''' the expected value. A DBNull value reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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

    ''' <summary>
    ''' Replaces the current row with a fresh one that carries the mDataTableInit defaults
    ''' (SupplierId -1, OperationalCostTemplateId 0), marks it new with OldId 0, stamps
    ''' CreatedDateTime with the local time and sets the live DeletedDate marker. The cached related
    ''' objects are kept, because their properties compare IDs on every access.
    ''' </summary>
    Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. With the key and OldId at 0 and mbIsNew set,
    ''' the next SaveRecord runs an insert. The insert's ConcurTimeStamp parameter is output only,
    ''' so the copied row version is never sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SupplierCostsTemplatesId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs:=filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value becomes a filter on the key
    ''' column alone, checked by the base RecordExists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs:=filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway instance on the same arguments and transaction only to take a new row
    ''' from its table. The mDataTableInit defaults therefore become the defaults that the base
    ''' InitDataRow applies to the listed fields.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim defaultRow As DataRow = New SupplierCostsTemplates(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, defaultRow, SupplierCostsTemplates.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A key of 0 returns BadArgument without a query. Because of CInt, a value that cannot convert
    ''' to Integer throws here instead. Other values open through a key-only filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadArgument,
                         "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' eventAction is fixed from mbIsNew on entry, so the audit entry and broadcast report Insert
    ''' or Update by the state before the save, even though a successful insert clears mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Const DISPLAY_NAME As String = ClassNameToText

        Dim res As New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        Dim validateErrornfo As List(Of IValidateRecordResult)
        ' JavaScript and web-service clients hand the whole save to DalvaVanProvider. Local
        ' validation, the concurrency check and the audit entry below only run for other
        ' client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Dim t As MethodResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, t.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    t.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    t.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return t
            Case Else

                ' Reset at the start of every local save. It becomes True only when the executed
                ' command changes no row.
                ReOpenRequired = False


                ' The field checks and the database row-version check both run before the
                ' HasChanges test, so an unchanged record can still fail with the concurrency
                ' message.
                validateErrornfo = ValidateRecord()
                ValidateRecordUsingDatabase(validateErrornfo)
                If validateErrornfo.Count > 0 Then
                    Return New MethodResult(validateErrornfo)
                End If


                ' With nothing changed, the save reports Successful without executing SQL, writing
                ' an audit entry or broadcasting.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try

                    Dim myDbCommand As DbCommand
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The update's WHERE clause needs both OldId and the ConcurTimeStamp read
                    ' earlier. If another user saved in between, no row matches, the affected
                    ' count is 0, and ConcurrencyFailure comes back with ReOpenRequired set.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If

                    ' Only inserts take their key from the ReturnId output, which the insert batch
                    ' fills from SCOPE_IDENTITY(). Updates keep their existing key.
                    If mbIsNew Then mDataRow("SupplierCostsTemplatesId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    ' The row version returned by the command replaces the one in the row, so the
                    ' next update's check compares against the value now stored.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit entry is written while the row still holds its pending changes.
                    ' AcceptChanges then marks the row unchanged before events go out with the
                    ' saved key.
                    SaveRecordAudit(eventAction)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(eventAction, ID)

                    '  Reset the current id, used to find a record, to the new id just saved
                    OldId = ID
                    ' Clearing mbIsNew makes the next save of this instance an update against
                    ' OldId.
                    mbIsNew = False
                    res.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As System.Exception

                    ' Any exception, including a SQL error or a failed SqlCommand cast while
                    ' parameters are built, comes back as a failed MethodResult and is not
                    ' rethrown. In that case OldId and mbIsNew keep their values from before the
                    ' save.
                    res = New MethodResult("Error Saving " & DISPLAY_NAME, ex)

                End Try

                Return res

        End Select

    End Function


    ''' <summary>
    ''' Locally, for parent supplier 5 with checked {2,3} and unchecked {4}, rows (5,2) and (5,3)
    ''' are inserted if absent and (5,4) is deleted if present. parentId and every value go through
    ''' CInt. Inserts reuse this instance through AddNew, so its loaded row is replaced, and none of
    ''' these saves broadcast events.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                            ByVal parentObjectTypeName As String,
                            ByVal parentId As Object,
                            ByVal checkedValues() As Object,
                            ByVal unCheckedValues() As Object,
                            ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' Remote clients pass the checked and unchecked lists straight to DalvaVanProvider.
            ' The local branch stops at the first failed save or delete and returns that
            ' result.
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Dim t As MethodResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues,
                                                               optionalArgument, t.ErrorMessage)) Then
                    t.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    t.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return t
            Case Else

                Dim intParentId As Integer = CInt(parentId)


                Dim filterArgs As FilterArguments = New FilterArguments

                With filterArgs
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = CInt(checkedValues(n))
                        ' Each pass clears and refills the same FilterArguments, so the existence
                        ' check matches exactly this supplier and template pair.
                        .ClearFilterParameters()
                        .SupplierId = intParentId
                        .OperationalCostTemplateId = value


                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            SupplierId = intParentId
                            OperationalCostTemplateId = value
                            Dim ret As IMethodResult = SaveRecord(False)
                            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return ret
                            End If
                        End If


                    Next
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CInt(unCheckedValues(n))
                        .ClearFilterParameters()
                        .SupplierId = intParentId
                        .OperationalCostTemplateId = value


                        If RecordExists(filterArgs) Then

                            ' EnforceDelete stays True on this instance after the loop, so it
                            ' still applies to later deletes made through this object. The delete
                            ' itself runs without broadcasting and with warnings ignored.
                            EnforceDelete = True
                            Dim ret As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If ret.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return ret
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


    ''' <summary>
    ''' Picks insert or update from mbIsNew but sets parameter directions from bIsInsert. SaveRecord
    ''' passes mbIsNew for both, and they must agree, or the ConcurTimeStamp parameter's direction
    ''' will not match the SQL it is bound to.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                        ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then


            myDbCommand = CreateInsertDbCommand(myDb)
        Else


            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)


        Return myDbCommand


    End Function

    ''' <summary>
    ''' After the INSERT, the SELECT reads the identity and the new ConcurTimeStamp into the output
    ''' parameters declared in SaveRecordDbCommandCreateAddParameters. Only SupplierId,
    ''' OperationalCostTemplateId and DeletedDate are inserted.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("INSERT INTO [dbo].[SupplierCostsTemplates](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", OperationalCostTemplateId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @SupplierId")
        sSql.Append(", @OperationalCostTemplateId")
        sSql.Append(", @DeletedDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates] WHERE SupplierCostsTemplatesId= SCOPE_IDENTITY()")


        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause uses OldId rather
    ''' than the current ID, so a key changed in memory cannot redirect the update. The trailing
    ''' SELECT returns the row version produced by the update.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("UPDATE [dbo].[SupplierCostsTemplates] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE SupplierCostsTemplatesId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates] WHERE SupplierCostsTemplatesId=@WhereId")

        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function


    ''' <summary>
    ''' Parameter names must match the placeholders in both the insert and the update text. The cast
    ''' to SqlCommand requires a SQL Server client command, or it throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                                            ByVal myDbCommand As DbCommand,
                                                            ByVal bIsInsert As Boolean)


        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "OperationalCostTemplateId", System.Data.DbType.Int32, OperationalCostTemplateId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

        ' On insert the row version is output only. On update it carries the version read earlier
        ' inward and the new one outward.
        Dim dbParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            dbParameter.Direction = ParameterDirection.Output
        Else
            dbParameter.Direction = ParameterDirection.InputOutput
            dbParameter.Value = ConcurTimeStamp
        End If

        ' Declared for both commands, since both batches assign @ReturnId. Only inserts read it
        ' back.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Only 0 counts as missing for either key, and both errors are collected rather than stopping
    ''' at the first. A fresh row from AddNew has OperationalCostTemplateId 0 and so gets that
    ''' error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim retval As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If SupplierId = 0 Then retval.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supplier must be specified."))
        If OperationalCostTemplateId = 0 Then retval.Add(New ValidateRecordResult("OperationalCostTemplateId", "Operational Cost Template must be specified."))


        Return retval

    End Function

    ''' <summary>
    ''' Adds to the caller's list rather than returning a new one, so SaveRecord sees its errors
    ''' together with those from ValidateRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Asks the base overload whether a row exists with key OldId and the row version held in
    ''' memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric type passes on
    ''' to OpenRecord, whose CInt check returns BadArgument, and that result is returned.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadArgument,
                                    "Unable to delete " & ClassNameAsWords & " & record where SupplierCostsTemplatesId has not been specified.")
        End If
        Const DISPLAY_NAME As String = ClassNameToText

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Dim t As IMethodResult = New MethodResult


                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, t.ErrorMessage)) Then

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)


                    t.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    t.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return t
            Case Else


                ' The local steps run in order: open the record, skip an already-deleted row, run
                ' DeleteRecordOK, delete children, execute the delete, then write the audit entry
                ' and broadcast. Each failure returns its own result before any later step runs.
                Try
                    Dim res As IMethodResult
                    res = OpenRecord(value)


                    ' A row whose DeletedDate is earlier than the server date counts as already
                    ' deleted and returns Successful with no change, unless EnforceDelete is set.
                    If res.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then  '' if already deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If


                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If


                    ' Passes True for ignoreWarnings whatever the caller passed in.
                    res = DeleteRecordOK(value, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If


                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If

                    Dim filterArgs As FilterArguments = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The base CreateDeleteDbCommand receives a filter that holds only the
                        ' key.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    RecordIsDeleted = True

                    DeleteRecordAudit()


                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As System.Exception
                    ' SQL error number 547 gets its message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets a generic message with this class's display name.
                    If (TypeOf ex Is SqlClient.SqlException) Then

                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" & DISPLAY_NAME & "' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function


    ''' <summary>
    ''' Remote clients get the provider's verdict and messages. Locally the result starts as
    ''' BadArgument. It is returned unchanged when it already holds an error. It becomes Successful
    ''' when warnings are ignored, stays BadArgument when it holds a warning, and is Successful
    ''' otherwise.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object,
                                             ByVal ignoreWarnings As Boolean) As IMethodResult


        Dim res As New MethodResult(IMethodResult.MethodResultStatus.BadArgument)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings)) Then
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.BadArgument
                End If
                Return res
            Case Else

                Dim DISPLAY_NAME As String = ClassNameAsWords

                If Len(res.ErrorMessage) > 0 Then Return res


                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(res.WarningMessage) > 0 Then
                    Return res
                End If

                res.Result = IMethodResult.MethodResultStatus.Successful

                Return res
        End Select

    End Function

    '' delete 1 or more records
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                              ByVal broadCastEvents As Boolean,
                                              ByVal ignoreWarnings As Boolean,
                                              ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Hands the base a new instance built from mSysArgs only, so that instance is not created
        ' on this object's transaction.
        Return DeleteRecordsByIds(New SupplierCostsTemplates(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)


    End Function

    ''' <summary>
    ''' A fresh FilterArguments carries only its default DeletedDate parameter, which alone limits
    ''' the rows affected. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult


        Dim filterArgs As FilterArguments = New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)


    End Function

    ''' <summary>
    ''' This type declares no child records, so the result is always Successful.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Supplier Costs Templates", ex)
        End Try


    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the fresh arguments before the
    ''' caller adds its key filter. Otherwise they keep the default DeletedDate parameter added by
    ''' the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then

            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link of one supplier through the arguments from GetDeleteFilterArguments, so
    ''' EnforceDelete decides whether the default DeletedDate parameter stays.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer,
                                               ByVal bBroadCastEvents As Boolean,
                                               ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' The same as DeleteRecordsBySupplierId, keyed on the template column instead.
    ''' </summary>
    Public Function DeleteRecordsByOperationalCostTemplateId(ByVal value As Integer,
                                               ByVal bBroadCastEvents As Boolean,
                                               ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OperationalCostTemplateId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Works on a separate instance on the same transaction. A row deleted at 10:30 gives
    ''' originalDeletedDate 10:29, which goes to ReActivateChildRecords after DeletedDate is reset
    ''' to the live marker and saved. A failed open or save throws ApplicationException with that
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim aSupplierCostsTemplates As New SupplierCostsTemplates(mSysArgs, mDbTransaction)
        Dim ret As IMethodResult = aSupplierCostsTemplates.OpenRecord(value)
        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(ret.ErrorMessage)

        Dim originalDeletedDate As DateTime = aSupplierCostsTemplates.DeletedDate.AddMinutes(-1)
        aSupplierCostsTemplates.DeletedDate = Constants.EmptyDateValue
        ret = aSupplierCostsTemplates.SaveRecord()
        If ret.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(ret.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty here, so reactivation touches no other records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

    ''' <summary>
    ''' Returns every row that passes a fresh FilterArguments and its default DeletedDate parameter.
    ''' </summary>
    Public Function SupplierCostsTemplatess() As IQueryable(Of SupplierCostsTemplates)
        Dim filterArgs As FilterArguments = New FilterArguments
        Return SupplierCostsTemplatess(filterArgs)

    End Function

    ''' <summary>
    ''' Loads each matching row into its own instance on this transaction, then wraps the array with
    ''' AsQueryable. LINQ applied to the result therefore runs in memory over rows already fetched,
    ''' not in SQL.
    ''' </summary>
    Private Function SupplierCostsTemplatess(ByVal filterArgs As IFilterArguments) As IQueryable(Of SupplierCostsTemplates)

        Dim myPublisherTypes As List(Of SupplierCostsTemplates) = New List(Of SupplierCostsTemplates)

        Dim sSQL As String = ("SELECT " _
                        + (" SupplierCostsTemplatesId, SupplierId, OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates]"))

        Dim sOrderBy As String = ""
        Dim datTable As DataTable
        ' Data.CreateCommand builds the WHERE clause from filterArgs. The empty order string
        ' leaves the row order to the database.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim oSupplierCostsTemplates As SupplierCostsTemplates
        For Each dRow As DataRow In datTable.Rows
            oSupplierCostsTemplates = New SupplierCostsTemplates(mSysArgs, mDbTransaction)
            oSupplierCostsTemplates.OpenRecordByDataRow(dRow)
            myPublisherTypes.Add(oSupplierCostsTemplates)
        Next

        Return myPublisherTypes.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Locally, only an empty OptionalStringArgument is supported, and any other value throws
    ''' SystemException. The remote path passes the arguments to the provider unchanged.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim sSql As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text and the parameters both come from filterArgs, so the same
                ' arguments must reach CreateWhereFromArrayList and CreateCommand.
                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Dim datTable As DataTable
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                End Using

                Return datTable
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps links whose supplier row is missing and returns a null Supplier
    ''' column for them. Rows come back as ID and Supplier, ordered by supplier description. The
    ''' earlier empty sOrderBy is overwritten.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String = ""
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSql = "SELECT " _
                    + " [dbo].[SupplierCostsTemplates].SupplierCostsTemplatesId As [ID], [dbo].[Supplier].SupplierDescription AS [Supplier]" _
                    + " FROM [dbo].[SupplierCostsTemplates] " _
                    + " LEFT OUTER JOIN [dbo].[Supplier] ON [dbo].[SupplierCostsTemplates].SupplierId = [dbo].[Supplier].SupplierId"
                sOrderBy = " ORDER BY dbo.Supplier.SupplierDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Starts from an empty field list, lets GetMappedFieldNames fill it, then asks
    ''' Data.IsRecordUniqueInDataTable whether row is unique within datTable on those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim strArray() As String = {}


        strArray = GetMappedFieldNames(strArray)

        Return Data.IsRecordUniqueInDataTable(datTable, row, strArray)


    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)

    End Function

    ''' <summary>
    ''' A Nothing filter becomes a fresh FilterArguments with its default DeletedDate parameter. The
    ''' INNER JOINs drop links whose supplier or template row is missing. Aliases such as [Supplier]
    ''' and [Operational Cost Template] become the returned column captions. orderBySql is passed
    ''' through as given, and it is empty from the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sSql As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT" _
                        + " [dbo].[SupplierCostsTemplates].SupplierCostsTemplatesId AS [ID], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], dbo.OperationalCostTemplate.OperationalCostTemplateId, dbo.OperationalCostTemplate.OperationalCostTemplateDescription AS [Operational Cost Template], [dbo].[SupplierCostsTemplates].DeletedDate AS [Deleted Date], [dbo].[SupplierCostsTemplates].ConcurTimeStamp AS [Concur Time Stamp]" _
                        + " FROM [dbo].[SupplierCostsTemplates] " _
                        + " INNER JOIN dbo.Supplier ON [dbo].[SupplierCostsTemplates].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.OperationalCostTemplate ON [dbo].[SupplierCostsTemplates].[OperationalCostTemplateId] = dbo.OperationalCostTemplate.[OperationalCostTemplateId]"
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sWhere, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' Only remote clients have named fetches. Locally, any fetchName throws SystemException naming
    ''' the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & (fetchName & " is not supported for " & MyBase.GetType.Name))
        End Select

    End Function

    ''' <summary>
    ''' Locally this returns False with errmsg set rather than throwing, and the overload taking a
    ''' DataSet does the same.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String,
                                    ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & (methodName & " is not supported for " & MyBase.GetType.Name)
                Return False
        End Select

    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.JavaScriptClient, ISystemArguments.ClientTypeIndex.WebServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & (fetchName & " is not supported for " & MyBase.GetType.Name)
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, which hands it straight to
    ''' Data.CreateCommand. Unlike SupplierCostsTemplatess, the result is a List rather than an
    ''' IQueryable.
    ''' </summary>
    Public Function ListAsSupplierCostsTemplatess() As List(Of SupplierCostsTemplates)
        Return ListAsSupplierCostsTemplatess(Nothing)
    End Function

    Private Function ListAsSupplierCostsTemplatess(ByVal filterArgs As IFilterArguments) As List(Of SupplierCostsTemplates)
        Dim myPublisherTypes As List(Of SupplierCostsTemplates) = New List(Of SupplierCostsTemplates)

        Dim sSQL As String = ("SELECT " _
                        + (" SupplierCostsTemplatesId, SupplierId, OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates]"))

        Dim sOrderBy As String = ""
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim oSupplierCostsTemplates As SupplierCostsTemplates
        For Each dRow As DataRow In datTable.Rows
            oSupplierCostsTemplates = New SupplierCostsTemplates(mSysArgs, mDbTransaction)
            oSupplierCostsTemplates.OpenRecordByDataRow(dRow)
            myPublisherTypes.Add(oSupplierCostsTemplates)
        Next

        Return myPublisherTypes

    End Function

    ''' <summary>
    ''' deletedDate becomes a DeletedDate &gt;= filter. Passing Now keeps rows whose DeletedDate is
    ''' not earlier than the current moment, which is how UpdateCostTemplateIds calls the DataTable
    ''' form. The other By helpers below build their filters the same way.
    ''' </summary>
    Public Function SupplierCostsTemplatessBySupplierId(ByVal value As Integer,
                                                    ByVal deletedDate As DateTime) As IQueryable(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value

        Return SupplierCostsTemplatess(filterArgs)

    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so remote clients get the provider's list and local ones get
    ''' only the three key columns.
    ''' </summary>
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierCostsTemplatessBySupplierId(ByVal value As Integer,
                                                    ByVal deletedDate As DateTime) As List(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value

        Return ListAsSupplierCostsTemplatess(filterArgs)

    End Function

    ''' <summary>
    ''' The combo form returns ID and supplier description, filtered by supplier and the DeletedDate
    ''' bound.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer,
                                                             ByVal deletedDate As DateTime) As DataTable


        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The same filter pattern keyed on the template column. The matching rows come back as
    ''' in-memory instances.
    ''' </summary>
    Public Function SupplierCostsTemplatessByOperationalCostTemplateId(ByVal value As Integer,
                                                    ByVal deletedDate As DateTime) As IQueryable(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OperationalCostTemplateId = value

        Return SupplierCostsTemplatess(filterArgs)

    End Function

    Public Function ListAsDataTableByOperationalCostTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OperationalCostTemplateId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierCostsTemplatessByOperationalCostTemplateId(ByVal value As Integer,
                                                    ByVal deletedDate As DateTime) As List(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OperationalCostTemplateId = value

        Return ListAsSupplierCostsTemplatess(filterArgs)

    End Function

    Public Function FetchListForComboControlByOperationalCostTemplateId(ByVal value As Integer,
                                                             ByVal deletedDate As DateTime) As DataTable


        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OperationalCostTemplateId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, with no key filter.
    ''' </summary>
    Public Function SupplierCostsTemplatessByDeletedDate(ByVal value As Date) As IQueryable(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return SupplierCostsTemplatess(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierCostsTemplatessByDeletedDate(ByVal value As Date) As List(Of SupplierCostsTemplates)

        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsSupplierCostsTemplatess(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable


        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount with the same filters as the list helpers, so a count
    ''' and a list built from the same arguments match.
    ''' </summary>
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByOperationalCostTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OperationalCostTemplateId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Every constructor defers to the base. The class-specific setup happens in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub


    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after MyBase.NewCommon, so the values set here override whatever the base assigned.
    ''' ClassNameAsWords also feeds the error messages in Supplier, OperationalCostTemplate and the
    ''' delete methods.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub


    ''' <summary>
    ''' Returns the same text as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SupplierCostsTemplatesId, SupplierId, OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierCostsTemplates]"
    End Function

#Region "Properties"

    ''' <summary>
    ''' The getter converts the row to a dictionary through Data.DataRowToRecordData. The setter
    ''' copies the dictionary into the row, creating the row first if needed, then derives OldId,
    ''' mbIsNew and RecordIsDeleted from the copied values.
    ''' </summary>
    Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must be taken after the copy. A dictionary with key 12 makes the next save an
            ' update against 12, and key 0 makes it an insert. A DBNull key makes the CInt
            ' conversion below throw.
            OldId = ID
            mbIsNew = CInt(mDataRow("SupplierCostsTemplatesId")) = 0
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set

    End Property

#End Region

#Region "Data Table"

    ''' <summary>
    ''' Column defaults decide what AddNew produces: key 0, SupplierId -1, OperationalCostTemplateId
    ''' 0 and DeletedDate at the live marker.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        '  Initialise the DataTable.
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn
            Dim myPublisherTypesIdCol As DataColumn

            myPublisherTypesIdCol = New DataColumn("SupplierCostsTemplatesId", GetType(System.Int32))
            myPublisherTypesIdCol.DefaultValue = 0

            .Columns.Add(myPublisherTypesIdCol)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("OperationalCostTemplateId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' CreatedDateTime has no default and stays DBNull until AddNew or a load fills it.
            col = New DataColumn("CreatedDateTime", GetType(Date))

            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With


    End Sub

#End Region

    ''' <summary>
    ''' Makes the supplier's stored template links match the requested list. With stored {1,2,3} and
    ''' requested {2,4}, links 1 and 3 are deleted and 4 is inserted. Except yields distinct values,
    ''' so a duplicate in the request inserts once. The working instances use mSysArgs only, outside
    ''' this object's transaction, and changes made before a failure are not undone here.
    ''' </summary>
    Public Function UpdateCostTemplateIds(supplierId As Integer, operationalCostTemplateIds As List(Of Object)) As Boolean
        ' get rows in database
        Dim supplierCostsTemplateIdsInDatabase = ListAsDataTableBySupplierId(supplierId, Now).AsEnumerable().Select(Function(row) row.NzInt("OperationalCostTemplateId")).ToList()
        ' remove rows no longer required
        For Each id As Integer In supplierCostsTemplateIdsInDatabase.Except(operationalCostTemplateIds.ConvertAll(Function(o) CInt(o)))
            Dim aSupplierCostsTemplates As New SupplierCostsTemplates(mSysArgs)
            Dim filterArgs As New FilterArguments()
            filterArgs.SupplierId() = supplierId
            filterArgs.OperationalCostTemplateId() = id
            ' An id whose row fails to open is skipped. EnforceDelete lets DeleteRecord proceed
            ' even for a row whose DeletedDate already marks it deleted.
            If aSupplierCostsTemplates.OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Successful Then
                aSupplierCostsTemplates.EnforceDelete = True
                ' The first failed removal returns False at once.
                If aSupplierCostsTemplates.DeleteRecord(aSupplierCostsTemplates.ID, False, False).Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return False
                End If
            End If
        Next
        ' add new records
        For Each id As Integer In operationalCostTemplateIds.ConvertAll(Function(o) CInt(o)).Except(supplierCostsTemplateIdsInDatabase)
            Dim aSupplierCostsTemplates As New SupplierCostsTemplates(mSysArgs)
            aSupplierCostsTemplates.AddNew()
            aSupplierCostsTemplates.SupplierId = supplierId
            aSupplierCostsTemplates.OperationalCostTemplateId = id
            ' Each insert runs the full SaveRecord path, including validation and, for remote
            ' clients, DalvaVanProvider. The first failure returns False.
            If aSupplierCostsTemplates.SaveRecord().Result <> IMethodResult.MethodResultStatus.Successful Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
