' Loads, validates, saves, soft-deletes and lists sales invoice file lines, each of which links
' one sales invoice file to an order line and a handling unit. A caller starts a record with
' AddNew or OpenRecord, edits it through the typed properties, and calls SaveRecord, which runs
' ValidateRecord and the timestamp check before it builds an INSERT or UPDATE. Deleting normally
' stamps DeletedDate rather than removing the row, and the nested FilterArguments class carries a
' default DeletedDate parameter into every query built from it. FieldNames, OpenRecordSelect and
' mDataTableInit all list the same sixteen columns in the same order, so they must change
' together. AppServer and StandAlone clients hand saves, deletes, lists and generic operations to
' DalvaVanProvider instead of touching the database here.
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection


''' <summary>
''' One row of [dbo].[SalesInvoiceFileLine], held in mDataRow. Properties read and write that
''' row directly, and SaveRecord writes it back under a timestamp check, either here or through
''' DalvaVanProvider for AppServer and StandAlone clients.
''' </summary>
<DataContract()>
Public Class SalesInvoiceFileLine
    Inherits BaseBusinessClass

    ''' <summary>
    ''' ProductCode's column name, reused by the property, the filter, DisplayMember, the uniqueness
    ''' test and the in-memory column, so changing this value renames the column in every one of
    ''' those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductCode"
    Public Const ClassNameToText As String = "Sales Invoice File Line"
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceFileLine]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column aliases in brackets become the grid headings of ListAsDataTable; the WHERE clause
    ''' from the filter and LIST_SQL_ORDER_BY are appended to this text when the command is built.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesInvoiceFileLineId, CustomerProductCode As [Customer Product Code], ProductCode As [Product Code] FROM [dbo].[SalesInvoiceFileLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCode"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its table column for filter expressions. Every name maps to itself
    ''' except ID, which maps to SalesInvoiceFileLineId. Any other member, for example the lazy
    ''' SalesInvoiceFile property, throws NotSupportedException rather than returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID" : fieldName = "SalesInvoiceFileLineId"
            Case "SalesInvoiceFileId" : fieldName = "SalesInvoiceFileId"
            Case "OrderNumber" : fieldName = "OrderNumber"
            Case DISPLAY_FIELDNAME : fieldName = DISPLAY_FIELDNAME
            Case "CustomerProductCode" : fieldName = "CustomerProductCode"
            Case "InvoiceReference" : fieldName = "InvoiceReference"
            Case "InvoiceDate" : fieldName = "InvoiceDate"
            Case "Quantity" : fieldName = "Quantity"
            Case "Price" : fieldName = "Price"
            Case "Processed" : fieldName = "Processed"
            Case "ErrorMessage" : fieldName = "ErrorMessage"
            Case "OrderLineId" : fieldName = "OrderLineId"
            Case "HandlingUnitId" : fieldName = "HandlingUnitId"
            Case "DeletedDate" : fieldName = "DeletedDate"
            Case "CreatedDateTime" : fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

#Region "Properties"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is new when its length is tested, so no separator is ever added and the text is
    ''' ProductCode alone; a line with product code AB-100 describes itself, and ToString returns,
    ''' as AB-100.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim Description As New StringBuilder
            If Description.Length > 0 Then Description.Append(", ")
            Description.Append(ProductCode)
            Return Description.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searches go through CustomerProductCode while lists show ProductCode, so a find and the
    ''' displayed text can use different codes for the same row.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "CustomerProductCode"
        End Get
    End Property

    ''' <summary>
    ''' Primary key and ValueMember are the same identity column, so a bound list hands back the row
    ''' id as its selected value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "SalesInvoiceFileLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "SalesInvoiceFileLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return SalesInvoiceFileLine.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A row whose id is still DBNull reads as 0, the value OpenRecord and DeleteRecord treat as
    ''' unspecified; setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("SalesInvoiceFileLineId")) Then Return 0 Else Return mDataRow("SalesInvoiceFileLineId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SalesInvoiceFileLineId") = DBNull.Value
            Else
                mDataRow("SalesInvoiceFileLineId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Required here is only an attribute; ValidateRecord separately rejects 0. New rows start at 0
    ''' from the column default in mDataTableInit, so a record saved without setting this fails
    ''' validation.
    ''' </summary>
    <DisplayName("Sales Invoice File")> _
    <RadPropertyKey(TABLE_NAME, "SalesInvoiceFileId")> _
    <Required(ErrorMessage:="Sales Invoice File is required")> _
    <UIHint("DDLSalesInvoiceFiles")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property SalesInvoiceFileId As Integer
        Get
            Return mDataRow("SalesInvoiceFileId")
        End Get
        Set(value As Integer)
            mDataRow("SalesInvoiceFileId") = value
        End Set
    End Property


    ''' <summary>
    ''' Cached related record, reused while its ID still matches SalesInvoiceFileId so repeated
    ''' reads do not reopen it.
    ''' </summary>
    Private _salesInvoiceFile As SalesInvoiceFile
    ''' <summary>
    ''' Lazily builds and caches the parent file. On first use it creates a blank record; afterwards
    ''' it reopens only when the cached ID differs from SalesInvoiceFileId. An id of -1 gives a
    ''' blank record; any other id is opened, and on failure the cache is cleared and
    ''' ApplicationException carries the open error. Example: with SalesInvoiceFileId 12 and the
    ''' cache holding 9, the getter opens record 12 and returns it.
    ''' </summary>
    Public ReadOnly Property SalesInvoiceFile As SalesInvoiceFile
        Get
            If _salesInvoiceFile Is Nothing Then
                _salesInvoiceFile = New SalesInvoiceFile(mSysArgs, mDbTransaction)
                _salesInvoiceFile.AddNew()
            End If
            With _salesInvoiceFile
                If CInt(.ID) <> SalesInvoiceFileId Then
                    ' Open record is not already open.
                    If SalesInvoiceFileId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(SalesInvoiceFileId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _salesInvoiceFile = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _salesInvoiceFile
        End Get

    End Property


    ''' <summary>
    ''' Each string setter stores the value trimmed, so "  SO123 " is kept as "SO123" and Nothing
    ''' becomes an empty string through Trim.
    ''' </summary>
    <DisplayName("Order Number")> _
    <RadPropertyKey(TABLE_NAME, "OrderNumber")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Order Number is required")> _
    Public Property OrderNumber As String
        Get
            Return mDataRow("OrderNumber")
        End Get
        Set(value As String)
            mDataRow("OrderNumber") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' ProductCode is stored under DISPLAY_FIELDNAME, so this property, DisplayMember and
    ''' FetchListTestUnique all read the same column.
    ''' </summary>
    <DisplayName("Product Code")> _
    <RadPropertyKey(TABLE_NAME, "ProductCode")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Product Code is required")> _
    Public Property ProductCode As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed like the other strings; ValidateRecord checks this one for an empty value, so a code
    ''' of only spaces fails after trimming.
    ''' </summary>
    <DisplayName("Customer Product Code")> _
    <RadPropertyKey(TABLE_NAME, "CustomerProductCode")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Customer Product Code is required")> _
    Public Property CustomerProductCode As String
        Get
            Return mDataRow("CustomerProductCode")
        End Get
        Set(value As String)
            mDataRow("CustomerProductCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Also checked by ValidateRecord; whitespace alone becomes empty on set and is then reported
    ''' as missing.
    ''' </summary>
    <DisplayName("Invoice Reference")> _
    <RadPropertyKey(TABLE_NAME, "InvoiceReference")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Invoice Reference is required")> _
    Public Property InvoiceReference As String
        Get
            Return mDataRow("InvoiceReference")
        End Get
        Set(value As String)
            mDataRow("InvoiceReference") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Shown as day/month/two-digit year; new rows start at Constants.EmptyDateValue from the
    ''' column default rather than at Date.MinValue.
    ''' </summary>
    <DisplayName("Invoice Date")> _
    <RadPropertyKey(TABLE_NAME, "InvoiceDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Invoice Date is required")> _
    Public Property InvoiceDate As Date
        Get
            Return mDataRow("InvoiceDate")
        End Get
        Set(value As Date)
            mDataRow("InvoiceDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Decimal in both the row and the DbType.Decimal parameter; new rows default to 0.
    ''' </summary>
    <DisplayName("Quantity")> _
    <RadPropertyKey(TABLE_NAME, "Quantity")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

    <DisplayName("Price")> _
    <RadPropertyKey(TABLE_NAME, "Price")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Price is required")> _
    Public Property Price As Decimal
        Get
            Return mDataRow("Price")
        End Get
        Set(value As Decimal)
            mDataRow("Price") = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag shown as a check box; new rows default to False and FilterArguments.Processed
    ''' filters on it.
    ''' </summary>
    <DisplayName("Processed")> _
    <RadPropertyKey(TABLE_NAME, "Processed")> _
    <UIHint("CheckBox")> _
    Public Property Processed As Boolean
        Get
            Return mDataRow("Processed")
        End Get
        Set(value As Boolean)
            mDataRow("Processed") = value
        End Set
    End Property

    ''' <summary>
    ''' Only the Required attribute covers this field; ValidateRecord does not check it, so an empty
    ''' string is saved when the other checks pass.
    ''' </summary>
    <DisplayName("Error Message")> _
    <RadPropertyKey(TABLE_NAME, "ErrorMessage")> _
    <DataType(DataType.MultilineText)> _
    <Required(ErrorMessage:="Error Message is required")> _
    Public Property ErrorMessage As String
        Get
            Return mDataRow("ErrorMessage")
        End Get
        Set(value As String)
            mDataRow("ErrorMessage") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' New rows start at -1 from mDataTableInit, which the OrderLine property treats as a blank
    ''' record; ValidateRecord rejects only the value 0.
    ''' </summary>
    <DisplayName("Order Line")> _
    <RadPropertyKey(TABLE_NAME, "OrderLineId")> _
    <Required(ErrorMessage:="Order Line is required")> _
    <UIHint("DDLOrderLines")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property OrderLineId As Integer
        Get
            Return mDataRow("OrderLineId")
        End Get
        Set(value As Integer)
            mDataRow("OrderLineId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached order line, reused while its ID matches OrderLineId.
    ''' </summary>
    Private _orderLine As OrderLine
    ''' <summary>
    ''' Same lazy pattern as SalesInvoiceFile: blank on first use, -1 gives AddNew, any other
    ''' changed id is opened, and a failed open clears the cache before throwing
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property OrderLine As OrderLine
        Get
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()
            End If
            With _orderLine
                If CInt(.ID) <> OrderLineId Then
                    ' Open record is not already open.
                    If OrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(OrderLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get

    End Property


    ''' <summary>
    ''' Like OrderLineId, starts at -1 on new rows and is rejected by ValidateRecord only when it
    ''' equals 0.
    ''' </summary>
    <DisplayName("Handling Unit")> _
    <RadPropertyKey(TABLE_NAME, "HandlingUnitId")> _
    <Required(ErrorMessage:="Handling Unit is required")> _
    <UIHint("DDLHandlingUnits")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property HandlingUnitId As Integer
        Get
            Return mDataRow("HandlingUnitId")
        End Get
        Set(value As Integer)
            mDataRow("HandlingUnitId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached handling unit, reused while its ID matches HandlingUnitId.
    ''' </summary>
    Private _handlingUnit As HandlingUnit
    ''' <summary>
    ''' Same lazy pattern as OrderLine, keyed on HandlingUnitId; a failed OpenRecord leaves the
    ''' cache empty so the next read tries again.
    ''' </summary>
    Public ReadOnly Property HandlingUnit As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    ' Open record is not already open.
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(HandlingUnitId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get

    End Property


    ''' <summary>
    ''' DeletedDate drives the soft delete: the empty date means live, any other date means deleted.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date.MinValue is folded into Constants.EmptyDateValue so both read as not deleted;
            ' RecordIsDeleted is set before the row is written. Setting the current time marks the
            ' record deleted, and setting Date.MinValue clears the flag.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Not in the INSERT column list, so the stored value comes from the database; AddNew sets it
    ''' in memory only. DBNull reads as Nothing, which for Date is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Carried in a hidden input so a posted form returns the stamp the UPDATE compares against;
    ''' DBNull reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Methods inherited from base class"

    ''' <summary>
    ''' Resets the object to a fresh unsaved row: mbIsNew makes the next SaveRecord insert, and
    ''' OldId 0 means no existing row is targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        #If Not (_cms_) Then
        RecordIsDeleted = False
        ' A new row takes the column defaults from mDataTableInit, then gets its creation time and
        ' the empty deleted date so RecordIsDeleted and DeletedDate agree.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

        #End If
    End Sub

    ''' <summary>
    ''' Keeps every other column value and zeroes the id; with mbIsNew set the next SaveRecord
    ''' inserts a copy and reads the new id back from ReturnId.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SalesInvoiceFileLineId") = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull gives False without a query; any other value is matched on the id column through the
    ''' filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "Data Access"


    ''' <summary>
    ''' Builds a template row from a fresh instance's table, so the target gets the defaults set in
    ''' mDataTableInit, and hands it to the base overload with the column list from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataColumnObject As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
        Dim row As DataRow = dataColumnObject.mDataTable.NewRow

        InitDataRow(dataRow, row, SalesInvoiceFileLine.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Returns the id typed as Integer from the base lookup by code.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return SalesInvoiceFileLine.FieldNames.ToArray
    End Function


    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 fail without a query; otherwise the record
    ''' is opened through an equality filter on the id column.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an exact ProductCode match through the same filter path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByProductCode(productCode As String) As IMethodResult
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCode("=") = productCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Tests for an exact ProductCode match; FetchListTestUnique tests the same column against a
    ''' DataTable instead of the database.
    ''' </summary>
    Public Function RecordExistsForProductCode(productCode As String) As Boolean
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCode("=") = productCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Writes the row. Non-provider clients run ValidateRecord, then the database timestamp check,
    ''' then skip unchanged rows, then run the INSERT or UPDATE, read back the id and timestamp,
    ''' audit, accept changes, broadcast, and move OldId. Validation failures, a missing row or an
    ''' exception each return a non-success result and leave mbIsNew as it was.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim Result As IMethodResult
        Dim resultErr As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        ' The action chosen here is used for both the audit and the broadcast, so an insert is
        ' always reported as Create and an update as SaveEdit.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Create
        Else
            action = IObjectEvents.zalbeRexAction.SaveEdit
        End If
        Select Case mSysArgs.ClientType
            ' AppServer and StandAlone clients hand the save to DalvaVanProvider. Only the
            ' broadcast happens here in that mode; the provider's error text is returned on
            ' failure.
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Dim providerResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                    Result = providerResult
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.AppServerError
                    Result = providerResult
                End If
                Exit Select
            Case Else
                ' Cleared on every direct save and set only when the UPDATE finds no matching row,
                ' telling the caller to reload.
                ReOpenRequired = False
                ' Field checks and the timestamp check both run before HasChanges, so a stale
                ' timestamp is reported even when nothing was edited.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Result = New MethodResult(errors)
                    Exit Select
                End If

                ' An unchanged row returns Success without a database call, audit or broadcast.
                If HasChanges = False Then
                    Result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Exit Select
                End If
                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows means no row had both OldId and the loaded timestamp, so the row
                    ' was deleted or changed elsewhere; the result is RecordAlreadyDeleted.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then

                        ReOpenRequired = True
                        Result = New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyDeleted)
                        Exit Select
                    End If

                    ' Only inserts take the new id from the ReturnId output that the INSERT fills
                    ' from SCOPE_IDENTITY; updates keep the id they had.
                    If mbIsNew Then
                        mDataRow("SalesInvoiceFileLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The test is on a literal, so the new timestamp is always copied back;
                    ' without it the next UPDATE would compare an old stamp and match no row.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' Runs while the row still holds its changes; AcceptChanges then marks the row
                    ' unchanged so HasChanges reflects later edits only.
                    SaveRecordAudit(action)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' OldId becomes the saved id, which CreateUpdateDbCommand uses as @WhereId on
                    ' the next save; mbIsNew then turns later saves into updates.
                    OldId = ID
                    mbIsNew = False
                    resultErr.Result = IMethodResult.MethodResultStatus.Success
                Catch myException As Exception
                    ' Any exception, including a SQL error, becomes a failed result that carries
                    ' the exception instead of being thrown.
                    resultErr = New MethodResult("Error Saving Sales Invoice File Line", myException)
                End Try
                Result = resultErr
                Exit Select
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' AppServer and StandAlone clients hand the checked and unchecked values to
    ''' DalvaVanProvider, and its error text is returned on failure.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim Result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Dim providerResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                    Result = providerResult
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.AppServerError
                    Result = providerResult
                End If
                Exit Select
            Case Else
                ' Non-provider path: checked values add a record through AddNew and SaveRecord
                ' without broadcasting, and unchecked values delete by id; the first failure in
                ' either loop is returned at once and the rest are skipped.
                Dim myParentId As Integer = parentId
                Dim filterArgs = New FilterArguments
                With filterArgs
                    Dim i As Integer
                    'add records for checked items that don't exist
                    For i = 0 To checkedValues.Length - 1
                        Dim myValue As Integer = checkedValues(i)
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Result = SaveRecord(False)
                            If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return Result
                            End If
                        End If
                    Next

                    'delete records for unchecked items that exist
                    For i = 0 To unCheckedValues.Length - 1
                        Dim myValue As Integer = unCheckedValues(i)
                        ' Each unchecked value is matched as a SalesInvoiceFileLineId;
                        ' EnforceDelete is set before the delete and stays set on this instance
                        ' after the method returns.
                        .ClearFilterParameters()
                        .Id("=") = myValue
                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return Result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
        Return Result
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE by mbIsNew, while bIsInsert only decides the ConcurTimeStamp
    ''' parameter direction; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        'add parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts thirteen columns; the id, CreatedDateTime and ConcurTimeStamp are left to the
    ''' database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[SalesInvoiceFileLine](")
        sql.Append("SalesInvoiceFileId")
        sql.Append(", OrderNumber")
        sql.Append(", ProductCode")
        sql.Append(", CustomerProductCode")
        sql.Append(", InvoiceReference")
        sql.Append(", InvoiceDate")
        sql.Append(", Quantity")
        sql.Append(", Price")
        sql.Append(", Processed")
        sql.Append(", ErrorMessage")
        sql.Append(", OrderLineId")
        sql.Append(", HandlingUnitId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @SalesInvoiceFileId")
        sql.Append(", @OrderNumber")
        sql.Append(", @ProductCode")
        sql.Append(", @CustomerProductCode")
        sql.Append(", @InvoiceReference")
        sql.Append(", @InvoiceDate")
        sql.Append(", @Quantity")
        sql.Append(", @Price")
        sql.Append(", @Processed")
        sql.Append(", @ErrorMessage")
        sql.Append(", @OrderLineId")
        sql.Append(", @HandlingUnitId")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity made in this scope, so the batch returns the new id
        ' and its timestamp through the ReturnId and ConcurTimeStamp outputs in the same round
        ' trip.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceFileLine] WHERE SalesInvoiceFileLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function


    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet; the batch then re-reads the row's
    ''' timestamp into the ConcurTimeStamp output.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[SalesInvoiceFileLine] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' Matching the timestamp as well as the id makes the UPDATE touch no row when another save
        ' changed the row first, which SaveRecord reports as RecordAlreadyDeleted.
        sql.Append(" WHERE SalesInvoiceFileLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceFileLine] WHERE SalesInvoiceFileLineId=@WhereId")


        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, not ID, so the row that was loaded is the one updated even if ID was
        ' changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SalesInvoiceFileId", System.Data.DbType.Int32, SalesInvoiceFileId)
        myDb.AddInParameter(myDbCommand, "OrderNumber", System.Data.DbType.String, OrderNumber)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, ProductCode)
        myDb.AddInParameter(myDbCommand, "CustomerProductCode", System.Data.DbType.String, CustomerProductCode)
        myDb.AddInParameter(myDbCommand, "InvoiceReference", System.Data.DbType.String, InvoiceReference)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", System.Data.DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Quantity", System.Data.DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Price", System.Data.DbType.Decimal, Price)
        myDb.AddInParameter(myDbCommand, "Processed", System.Data.DbType.Boolean, Processed)
        myDb.AddInParameter(myDbCommand, "ErrorMessage", System.Data.DbType.String, ErrorMessage)
        myDb.AddInParameter(myDbCommand, "OrderLineId", System.Data.DbType.Int32, OrderLineId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", System.Data.DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

        ' DirectCast requires a SqlCommand and throws InvalidCastException for any other provider.
        ' The 14-byte binary parameter carries the timestamp both ways.
        Dim sqlParam = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)

        ' An insert has no stamp to compare, so the parameter only receives the new one; an update
        ' sends the loaded stamp and gets the fresh one back in the same parameter.
        If bIsInsert Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = ConcurTimeStamp
        End If

        ' Filled by both batches: with SCOPE_IDENTITY on insert and with @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Collects one error per missing value and never stops early. Example: a new row with no file
    ''' and CustomerProductCode "" yields two errors, SalesInvoiceFileId and CustomerProductCode,
    ''' while OrderLineId and HandlingUnitId at their default -1 pass.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If SalesInvoiceFileId = 0 Then
            errors.Add(New ValidateRecordResult("SalesInvoiceFileId", "Sales Invoice File must be specified."))
        End If

        If String.IsNullOrEmpty(CustomerProductCode) Then
            errors.Add(New ValidateRecordResult("CustomerProductCode", "Customer Product Code must be specified."))
        End If

        If String.IsNullOrEmpty(InvoiceReference) Then
            errors.Add(New ValidateRecordResult("InvoiceReference", "Invoice Reference must be specified."))
        End If

        If OrderLineId = 0 Then
            errors.Add(New ValidateRecordResult("OrderLineId", "Order Line must be specified."))
        End If

        If HandlingUnitId = 0 Then
            errors.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds the concurrency error to the list from ValidateRecord, so SaveRecord reports it with
    ''' the field errors in one result.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the loaded timestamp and lets the base decide whether the
    ''' stored row still matches. The early return tests a literal and is never taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) is true only for a boxed Integer 0; a Long 0 or the string "0" passes the
    ''' check and goes on to OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where SalesInvoiceFileLineId has not been specified.")
        End If
        Dim Result As IMethodResult
        Select Case mSysArgs.ClientType
            ' Provider clients pass EnforceDelete through and broadcast only after the provider
            ' reports success.
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Dim providerResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                    Result = providerResult
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.AppServerError
                    Result = providerResult
                End If
            Case Else
                Try
                    Result = OpenRecord(value)
                    ' A record whose DeletedDate is already before the server date counts as
                    ' deleted and returns Success without another delete, unless EnforceDelete
                    ' asks for the delete to run anyway.
                    If Result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If
                    ' Always called with ignoreWarnings True, so warnings never block this path
                    ' whatever the caller passed.
                    Result = DeleteRecordOK(value, True)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If
                    ' Children go first so the row is removed only after its dependants; here
                    ' DeleteChildren always succeeds.
                    Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If
                    Dim filterArgs = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The base builds the delete statement from the id filter; its row count is
                    ' not checked.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    ' The flag, audit and broadcast follow the delete, so a failed statement
                    ' reaches the Catch before any of them.
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch myException As Exception
                    If TypeOf (myException) Is SqlClient.SqlException Then
                        Dim sqlEx = DirectCast(myException, SqlClient.SqlException)
                        ' SQL Server error 547 is a constraint conflict, turned into the
                        ' application's foreign-key message; other errors keep their own text.
                        If sqlEx.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Sales Invoice File Line' Record: " & myException.Message, myException)
                End Try
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Provider clients take both messages from DalvaVanProvider. Other clients run no checks here
    ''' and return the local result: errors block, warnings block only when ignoreWarnings is False,
    ''' and otherwise the result is Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim Result As IMethodResult

        Dim resultErr As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resultErr.ErrorMessage, resultErr.WarningMessage, ignoreWarnings) Then
                    resultErr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultErr.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Result = resultErr
            Case Else
                Dim objectName As String = ClassNameAsWords
                'check on errors
                If Len(resultErr.ErrorMessage) > 0 Then
                    Result = resultErr
                Else
                    If ignoreWarnings Then
                        Result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(resultErr.WarningMessage) > 0 Then
                            Result = resultErr
                        Else
                            resultErr.Result = IMethodResult.MethodResultStatus.Success
                            Result = resultErr
                        End If
                    End If
                End If
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Passes a new instance built from mSysArgs alone to the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New SalesInvoiceFileLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the default DeletedDate parameter the constructor adds
    ''' narrows the delete; no broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This type has no child tables, so the method always returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch myException As Exception
            Return New MethodResult("Error deleting child records for Sales Invoice File Line", myException)
        End Try
    End Function

    ''' <summary>
    ''' ClearFilterParameters runs only under EnforceDelete; otherwise the parameter added by the
    ''' FilterArguments constructor through AddDefaultDeletedDateParameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every line whose SalesInvoiceFileId equals the value. Example: 12 deletes all lines
    ''' of file 12 that the filter from GetDeleteFilterArguments also matches.
    ''' </summary>
    Public Function DeleteRecordsBySalesInvoiceFileId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SalesInvoiceFileId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderLineId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Opens the record in a separate instance, clears DeletedDate and saves it, throwing
    ''' InvalidOperationException if the open or the save fails. The early exit tests a literal and
    ''' is never taken.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim tmp As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = tmp.OpenRecord(value)

        If res.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(res.ErrorMessage)
        End If

        ' The cutoff for children is one minute before the parent's deletion, so a parent deleted
        ' at 10:30 passes 10:29. It is read before DeletedDate is cleared.
        Dim orgDeletedDate As Date = tmp.DeletedDate.AddMinutes(-1)
        tmp.DeletedDate = Constants.EmptyDateValue
        res = tmp.SaveRecord()

        If res.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(res.ErrorMessage)
        End If

        ReActivateChildRecords(value, orgDeletedDate)
    End Sub

    ''' <summary>
    ''' No child tables, so nothing is reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub


    ''' <summary>
    ''' A new FilterArguments carries the default DeletedDate parameter, unlike
    ''' ListAsSalesInvoiceFileLines, which passes Nothing.
    ''' </summary>
    Public Function SalesInvoiceFileLines() As IQueryable(Of SalesInvoiceFileLine)
        Return SalesInvoiceFileLines(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs the full column SELECT, loads each row into its own instance sharing this transaction,
    ''' and returns an array snapshot; LINQ applied to the result runs in memory, not in SQL.
    ''' </summary>
    Private Function SalesInvoiceFileLines(filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceFileLine)
        Dim objects As New List(Of SalesInvoiceFileLine)
        Dim sql As String = "SELECT  SalesInvoiceFileLineId, SalesInvoiceFileId, OrderNumber, ProductCode, CustomerProductCode, InvoiceReference, InvoiceDate, Quantity, Price, Processed, ErrorMessage, OrderLineId, HandlingUnitId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceFileLine]"
        Dim orderBy As String = String.Empty
        Dim dat As DataTable
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim dataObject As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(dr)
            objects.Add(dataObject)
        Next
        Return objects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' AppServer and StandAlone clients get the list from DalvaVanProvider. Other clients run
    ''' LIST_SQL with the filter's WHERE clause, ordered by ProductCode.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        ' Same provider split as SaveRecord; the Case Else branch always returns from inside the
        ' Using block.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim orderBySQL As String
                Dim groupBySQL As String
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySQL = LIST_SQL_ORDER_BY
                        groupBySQL = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, myWhere, orderBySQL, groupBySQL)
                    Dim myDataTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                    Return myDataTable
                End Using
        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns id and file name for a combo box; the empty select and order-by defaults are
    ''' overwritten before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim myOrderBy As String
        Dim mySelect As String
        Dim mySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySelect = ""
                myOrderBy = ""
                ' LEFT OUTER JOIN keeps lines whose file row is missing, showing a null file name,
                ' and the list is sorted by file name.
                mySQL = "SELECT  [dbo].[SalesInvoiceFileLine].SalesInvoiceFileLineId As [ID], [dbo].[SalesInvoiceFile].FileName AS [Sales Invoice File] " & "FROM [dbo].[SalesInvoiceFileLine] " & " LEFT OUTER JOIN [dbo].[SalesInvoiceFile] ON [dbo].[SalesInvoiceFileLine].SalesInvoiceFileId = [dbo].[SalesInvoiceFile].SalesInvoiceFileId"
                myOrderBy = " ORDER BY dbo.SalesInvoiceFile.FileName ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, mySQL, myWhere, myOrderBy, mySelect)
    End Function

    ''' <summary>
    ''' Tests only the ProductCode column, mapped through GetMappedFieldNames, so two rows with the
    ''' same product code in the table fail the test.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldnames() As String = {DISPLAY_FIELDNAME}
        fieldnames = GetMappedFieldNames(fieldnames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldnames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function


    ''' <summary>
    ''' Nothing becomes a new FilterArguments, which brings in the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sql, where, groupby As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any line whose file, order line or handling unit row is
                ' missing, so this list can hold fewer rows than ListAsDataTable with the same
                ' filter.
                sql = "SELECT [dbo].[SalesInvoiceFileLine].SalesInvoiceFileLineId AS [ID], dbo.SalesInvoiceFile.SalesInvoiceFileId, dbo.SalesInvoiceFile.FileName AS [Sales Invoice File], [dbo].[SalesInvoiceFileLine].OrderNumber AS [Order Number], [dbo].[SalesInvoiceFileLine].ProductCode AS [Product Code], [dbo].[SalesInvoiceFileLine].CustomerProductCode AS [Customer Product Code], [dbo].[SalesInvoiceFileLine].InvoiceReference AS [Invoice Reference], [dbo].[SalesInvoiceFileLine].InvoiceDate AS [Invoice Date], [dbo].[SalesInvoiceFileLine].Quantity AS [Quantity], [dbo].[SalesInvoiceFileLine].Price AS [Price], [dbo].[SalesInvoiceFileLine].Processed AS [Processed], [dbo].[SalesInvoiceFileLine].ErrorMessage AS [Error Message], dbo.OrderLine.OrderLineID, dbo.OrderLine.LineNumber AS [Order Line], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[SalesInvoiceFileLine].DeletedDate AS [Deleted Date], [dbo].[SalesInvoiceFileLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SalesInvoiceFileLine]  INNER JOIN dbo.SalesInvoiceFile ON [dbo].[SalesInvoiceFileLine].[SalesInvoiceFileId] = dbo.SalesInvoiceFile.[SalesInvoiceFileId] INNER JOIN dbo.OrderLine ON [dbo].[SalesInvoiceFileLine].[OrderLineId] = dbo.OrderLine.[OrderLineID] INNER JOIN dbo.HandlingUnit ON [dbo].[SalesInvoiceFileLine].[HandlingUnitId] = dbo.HandlingUnit.[HandlingUnitId]"
                groupby = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, where, orderBySql, groupby)
    End Function

    ''' <summary>
    ''' Provider clients delegate; for other clients the fetchName Select has no cases, so every
    ''' name throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                End Select
        End Select
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    ''' <summary>
    ''' Provider clients delegate; for other clients no method names are handled, so errmsg is set
    ''' and the result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                End Select
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Same as the string overload: no fetch names are handled locally, so non-provider clients get
    ''' False and a message naming the fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.StandAlone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                End Select
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False

    End Function


    ''' <summary>
    ''' Passes Nothing as the filter, unlike SalesInvoiceFileLines, which passes a new
    ''' FilterArguments with its default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsSalesInvoiceFileLines() As List(Of SalesInvoiceFileLine)
        Return ListAsSalesInvoiceFileLines(Nothing)
    End Function
    ''' <summary>
    ''' Same loading loop as SalesInvoiceFileLines but returns the List itself rather than an
    ''' IQueryable snapshot.
    ''' </summary>
    Private Function ListAsSalesInvoiceFileLines(filterArgs As IFilterArguments) As List(Of SalesInvoiceFileLine)
        Dim objects As New List(Of SalesInvoiceFileLine)
        Dim sql As String = "SELECT  SalesInvoiceFileLineId, SalesInvoiceFileId, OrderNumber, ProductCode, CustomerProductCode, InvoiceReference, InvoiceDate, Quantity, Price, Processed, ErrorMessage, OrderLineId, HandlingUnitId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceFileLine]"
        Dim orderBy As String = String.Empty
        Dim dat As DataTable
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim dataObject As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(dr)
            objects.Add(dataObject)
        Next
        Return objects
    End Function


    ''' <summary>
    ''' Rows come from FetchListWithProperties, so each object holds only the columns that fetch
    ''' returns for propertyList.
    ''' </summary>
    Public Function ListAsSalesInvoiceFileLinesWithProperties(filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of SalesInvoiceFileLine)
        Dim objects As New List(Of SalesInvoiceFileLine)
        Dim dat As DataTable = FetchListWithProperties(filterArgs, propertyList)
        For Each dr As DataRow In dat.Rows
            Dim dataObject As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(dr)
            objects.Add(dataObject)
        Next
        Return objects
    End Function


    ''' <summary>
    ''' Combines DeletedDate &gt;= deletedDate with the file id. Example: value 12 with the empty
    ''' date value returns lines of file 12 whose DeletedDate is at or after that value.
    ''' </summary>
    Public Function SalesInvoiceFileLinesBySalesInvoiceFileId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileId("=") = value
        Return SalesInvoiceFileLines(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as SalesInvoiceFileLinesBySalesInvoiceFileId, routed through ListAsDataTable so
    ''' provider clients are served by DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableBySalesInvoiceFileId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as loaded objects through the private list loader.
    ''' </summary>
    Public Function ListAsSalesInvoiceFileLinesBySalesInvoiceFileId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileId("=") = value
        Return ListAsSalesInvoiceFileLines(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter, returned in the combo box shape of id and file name.
    ''' </summary>
    Public Function FetchListForComboControlBySalesInvoiceFileId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Same DeletedDate plus column pattern, keyed on OrderLineId.
    ''' </summary>
    Public Function SalesInvoiceFileLinesByOrderLineId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return SalesInvoiceFileLines(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderLineId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoiceFileLinesByOrderLineId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsSalesInvoiceFileLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByOrderLineId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Same DeletedDate plus column pattern, keyed on HandlingUnitId.
    ''' </summary>
    Public Function SalesInvoiceFileLinesByHandlingUnitId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return SalesInvoiceFileLines(filterArgs)
    End Function

    Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoiceFileLinesByHandlingUnitId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsSalesInvoiceFileLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Filters on DeletedDate alone, taking every line whose DeletedDate is at or after the value.
    ''' </summary>
    Public Function SalesInvoiceFileLinesByDeletedDate(value As Date) As IQueryable(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SalesInvoiceFileLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoiceFileLinesByDeletedDate(value As Date) As List(Of SalesInvoiceFileLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSalesInvoiceFileLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts rather than loads, using the same DeletedDate and file id filter as the list methods
    ''' above.
    ''' </summary>
    Public Function RecordCountBySalesInvoiceFileId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count for one order line with the same DeletedDate cutoff.
    ''' </summary>
    Public Function RecordCountByOrderLineId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count for one handling unit with the same DeletedDate cutoff.
    ''' </summary>
    Public Function RecordCountByHandlingUnitId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of lines whose DeletedDate is at or after the value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed filter builder: each setter records table, column, DbType, value and operator through
    ''' SetFilter, and each getter reads the stored value back with a type default. Example:
    ''' Quantity("&gt;") = 5 adds a Quantity greater-than-5 condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores the operator argument and returns the stored value, or 0 when none is
        ''' set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceFileLine.TABLE_NAME, "SalesInvoiceFileLineId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SalesInvoiceFileLineId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesInvoiceFileId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SalesInvoiceFileId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SalesInvoiceFileId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                ' Strings are sent as AnsiString while the save parameters use DbType.String.
                SetFilter(TABLE_NAME, "OrderNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceReference", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InvoiceReference", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "InvoiceDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to range on InvoiceDate in one call through SetDateRange.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Price", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Price", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Processed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Processed", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Processed", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ErrorMessage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ErrorMessage", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ErrorMessage", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderLineId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary timestamp; IsTimeStampCurrent pairs it with Id to find the loaded
        ''' version of the row.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter, so list, count and
        ''' delete methods built on a new FilterArguments carry it unless ClearFilterParameters is
        ''' called.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region
    ''' <summary>
    ''' Column names in table order; ToArray, OpenRecordSelect and mDataTableInit must keep the same
    ''' sixteen entries in the same order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SalesInvoiceFileLineId"
        Public Const SalesInvoiceFileLineId As String = "SalesInvoiceFileLineId"
        Public Const SalesInvoiceFileId As String = "SalesInvoiceFileId"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const CustomerProductCode As String = "CustomerProductCode"
        Public Const InvoiceReference As String = "InvoiceReference"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Quantity As String = "Quantity"
        Public Const Price As String = "Price"
        Public Const Processed As String = "Processed"
        Public Const ErrorMessage As String = "ErrorMessage"
        Public Const OrderLineId As String = "OrderLineId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceFileLineId, SalesInvoiceFileId, OrderNumber, ProductCode, CustomerProductCode, InvoiceReference, InvoiceDate, Quantity, Price, Processed, ErrorMessage, OrderLineId, HandlingUnitId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceFileLine]"

        ''' <summary>
        ''' Mixes literals and constants with the same values; the order matches OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"SalesInvoiceFileLineId", SalesInvoiceFileId, OrderNumber, "ProductCode", CustomerProductCode, InvoiceReference, InvoiceDate, Quantity, Price, Processed, ErrorMessage, OrderLineId, HandlingUnitId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#Region "Class specific code"


    Public Sub New()
        ' do not remove.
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
    ''' Shared by the constructors; UsesDeletedDate turns on the soft-delete handling built around
    ''' DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter copies the row into a dictionary; the setter loads one into the row, creating the
    ''' row first if none exists yet.
    ''' </summary>
    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded id so a later UPDATE targets it, an id of 0 makes the next
            ' save an insert, and RecordIsDeleted follows DeletedDate.
            OldId = ID
            mbIsNew = (CInt(mDataRow("SalesInvoiceFileLineId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' Defines the in-memory columns and their defaults; AddNew and InitDataRow take new rows from
    ''' this table, so these defaults are what an unsaved record holds.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim Column As DataColumn
            Column = New DataColumn("SalesInvoiceFileLineId", GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn("SalesInvoiceFileId", GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn("OrderNumber", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)
            Column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)
            Column = New DataColumn("CustomerProductCode", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)
            Column = New DataColumn("InvoiceReference", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)
            Column = New DataColumn("InvoiceDate", GetType(Date))
            Column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Column)
            Column = New DataColumn("Quantity", GetType(Decimal))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn("Price", GetType(Decimal))
            Column.DefaultValue = 0
            .Columns.Add(Column)
            Column = New DataColumn("Processed", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)
            Column = New DataColumn("ErrorMessage", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)
            Column = New DataColumn("OrderLineId", GetType(Integer))
            ' Both foreign keys start at -1, the value the OrderLine and HandlingUnit properties
            ' treat as a blank record.
            Column.DefaultValue = -1
            .Columns.Add(Column)
            Column = New DataColumn("HandlingUnitId", GetType(Integer))
            Column.DefaultValue = -1
            .Columns.Add(Column)
            Column = New DataColumn("DeletedDate", GetType(Date))
            Column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Column)
            ' No default is set, so the column is DBNull until AddNew sets it or a row is loaded.
            Column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(Column)
            Column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            Column.DefaultValue = Nothing
            .Columns.Add(Column)
        End With
    End Sub

#End Region

End Class
