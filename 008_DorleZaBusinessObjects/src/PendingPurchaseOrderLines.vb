' Represents one row of the PendingPurchaseOrderLines table as a business object whose values live
' in the inherited mDataRow, with properties over its columns and a nested FilterArguments class
' from which lookups, counts, lists and deletes build their conditions. Most operations branch on
' mSysArgs.ClientType: WebService and WinForm clients hand the object to DalvaVanProvider, while
' other clients validate and run SQL locally through the Data helpers and mDb. A local save
' validates in memory and against the database, then runs an INSERT or a timestamp-guarded UPDATE
' and copies the returned key and timestamp back into the row. FieldNames.ToArray and
' FieldNames.OpenRecordSelect list the same eleven columns in the same order.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports DorleZa.DapperObjects
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract()>
Public Class PendingPurchaseOrderLines  ' zalberex(1105)
    Inherits BaseBusinessClass    ' zalberex(1106)

#Region " Constants "
    ''' <summary>
    ''' ProductCode is the column used for display and search: FindMember and DisplayMember return
    ''' it, ValidateRecord and ValidateRecordUsingDatabase attach their ProductCode errors to it,
    ''' and FetchListTestUnique tests uniqueness on it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductCode"   ' zalberex(1116)
    Public Const ClassNameToText As String = "Pending Purchase Order Lines"  ' zalberex(1117)
    ''' <summary>
    ''' The bracketed, schema-qualified name is pasted straight into the SQL text built by
    ''' CreateInsertDbCommand, CreateUpdateDbCommand and the list queries, and is also the table key
    ''' passed to RadPropertyKey and to every SetFilter call in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PendingPurchaseOrderLines]"  ' zalberex(1118)
#End Region

    ''' <summary>
    ''' Cache behind the Order property. It is built on first access and reused while OrderId still
    ''' matches the cached order's ID, and it is set back to Nothing when opening the referenced
    ''' order fails.
    ''' </summary>
    Private _order As Order

#Region " Properties "

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase whenever
    ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this object
    ''' was loaded with.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."  ' zalberex(1127)
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCode"
    ''' <summary>
    ''' ListAsDataTable starts from this column list; Data.CreateCommand appends the WHERE text
    ''' built from the filter arguments and the ORDER BY chosen there. DeletedDate, CreatedDateTime,
    ''' ConcurTimeStamp, OrderId and Version are not among the columns this list returns.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PendingPurchaseOrderLinesId, LineNumber, ProductCode, Price, Quantity, Processed FROM [dbo].[PendingPurchaseOrderLines]"

#Region "BaseBusinessClass Method Overridden"
    ''' <summary>
    ''' Handing back the nested FilterArguments means base-class code gets an instance whose
    ''' constructor has already added the default DeletedDate parameter, exactly as the filters
    ''' built inside this class do.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments   ' zalberex(1135)
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Property Name in Model should be the same as Data Base Table Field Name 
    ''' </summary>
    ''' 
    Public Overloads Shared Function GetPropertysFieldName(
        ByVal m As System.Reflection.MemberInfo) As String   ' zalberex(1145)
        ' Translates a property name met in a filter expression into its database column, so the
        ' expression can be turned into SQL. ID maps to the key column
        ' PendingPurchaseOrderLinesId; every other listed name maps to the column of the same
        ' name, e.g. Quantity to "Quantity". Any unlisted member, such as Order, throws
        ' NotSupportedException naming it.
        Select Case m.Name
            Case "ID" : GetPropertysFieldName = FieldNames.PendingPurchaseOrderLinesId
            Case "LineNumber" : GetPropertysFieldName = FieldNames.LineNumber
            Case "ProductCode" : GetPropertysFieldName = FieldNames.ProductCode
            Case "Price" : GetPropertysFieldName = FieldNames.Price
            Case "Quantity" : GetPropertysFieldName = FieldNames.Quantity
            Case "Processed" : GetPropertysFieldName = FieldNames.Processed
            Case "DeletedDate" : GetPropertysFieldName = FieldNames.DeletedDate
            Case "CreatedDateTime" : GetPropertysFieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : GetPropertysFieldName = FieldNames.ConcurTimeStamp
            Case "OrderId" : GetPropertysFieldName = FieldNames.OrderId
            Case "Version" : GetPropertysFieldName = FieldNames.Version
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean   ' zalberex(1169)
        Get
            ' Returning False tells callers of GenericUIEnabled that this object does not use the
            ' generic user interface.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String   ' zalberex(1174)
        ' ToString goes through UniqueDescription, so a line whose ProductCode is "ABC-1" prints
        ' as just "ABC-1", and one with an empty code prints as an empty string.
        Return UniqueDescription()
    End Function

    ''' <summary>
    ''' Key fields used for identifying object across different machines
    ''' i.e. Email body to user 
    ''' Error Logs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String   ' zalberex(1177)
        Get
            ' The description is built from ProductCode alone, so two lines of different orders
            ' that share a product code describe themselves identically in e-mails and logs.
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ProductCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Suggested Field used for searching for a value in a ListControl.  ListControl FindMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String   ' zalberex(1120)
        Get
            ' Both FindMember and DisplayMember resolve to ProductCode, while ValueMember and
            ' PrimaryKeyFieldName resolve to the key column, so list controls show the product
            ' code and carry the numeric ID as the selected value.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Name of the Primary Database Key Field.  This field should be a unique field that identifies a record.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String   ' zalberex(1121)
        Get
            Return FieldNames.PendingPurchaseOrderLinesId
        End Get
    End Property

    ''' <summary>
    ''' Suggested Field used for finding a value associated with a row in a ListControl
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String   ' zalberex(1122)
        Get
            Return FieldNames.PendingPurchaseOrderLinesId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String   ' zalberex(1123)
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String   ' zalberex(1124)
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean   ' zalberex(1365)
        Get
            ' No extra tracking is added here; the answer comes entirely from the base class.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region


    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which is the value OpenRecord, DeleteRecord and RecordData
            ' treat as "no record"; a freshly created row already holds 0 through the column
            ' default.
            If IsDBNull(Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId)) Then Return 0
            Return Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId)
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter above then reports as
            ' 0.
            If (Value Is Nothing) OrElse IsDBNull(Value) Then
                Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId) = Value
            End If
        End Set
    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Line Number")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.LineNumber)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Line Number is required")>
    Public Property LineNumber() As Integer   ' zalberex(1129)
        Set(ByVal Value As Integer)
            Me.mDataRow(FieldNames.LineNumber) = Value

        End Set

        Get
            ' Unlike ID there is no DBNull guard, so a DBNull in this column would fail the
            ' conversion to Integer; the column default of 0 set in mDataTableInit keeps new rows
            ' readable. Price, Quantity, Processed, OrderId and Version read the same way.
            Return Me.mDataRow(FieldNames.LineNumber)
        End Get

    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Product Code")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ProductCode)>
    <System.ComponentModel.DataAnnotations.StringLength(100)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Code is required")>
    Public Property ProductCode() As String   ' zalberex(1129)
        Set(ByVal Value As String)
            ' Leading and trailing spaces are stripped before storage, so " ABC " and "ABC" are
            ' saved and compared as the same code; the Visual Basic Trim also turns Nothing into
            ' an empty string, which ValidateRecord then rejects as missing.
            Me.mDataRow(FieldNames.ProductCode) = Trim(Value)
        End Set

        Get
            Return Me.mDataRow(FieldNames.ProductCode)
        End Get

    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Price")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Price)>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Price is required")>
    Public Property Price() As Decimal   ' zalberex(1129)
        Set(ByVal Value As Decimal)
            ' The value goes into the Decimal column unchanged; precision and scale are applied
            ' only when SaveRecordDbCommandCreateAddParameters passes it as DbType.Decimal to the
            ' database.
            Me.mDataRow(FieldNames.Price) = Value

        End Set

        Get
            Return Me.mDataRow(FieldNames.Price)
        End Get

    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Quantity")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Quantity)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Integer   ' zalberex(1129)
        Set(ByVal Value As Integer)
            ' Any Integer is accepted here; ValidateRecord is where a negative quantity is
            ' rejected before saving.
            Me.mDataRow(FieldNames.Quantity) = Value

        End Set

        Get
            Return Me.mDataRow(FieldNames.Quantity)
        End Get

    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Processed")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Processed)>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property Processed() As Boolean   ' zalberex(1129)
        Set(ByVal Value As Boolean)
            ' Processed is held as a Boolean column with default False, so a new line starts
            ' unprocessed until this is set.
            Me.mDataRow(FieldNames.Processed) = Value

        End Set

        Get
            Return Me.mDataRow(FieldNames.Processed)
        End Get

    End Property

    '-- CREATE (Deleted Date) - Must have end in "DeletedDate" because RecordIsDeleted knows to use this as its value.
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date   ' zalberex(1290)
        Set(ByVal Value As Date)
            ' Nothing is normalised to Constants.EmptyDateValue, so assigning Nothing and
            ' assigning EmptyDateValue both mean "not deleted".
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with the column on every assignment: any date other
            ' than EmptyDateValue marks the record deleted, and assigning EmptyDateValue (as
            ' ReActivateRecord does) clears the flag.
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            Me.mDataRow(FieldNames.DeletedDate) = Value
        End Set
        Get
            Return Me.mDataRow(FieldNames.DeletedDate)
        End Get
    End Property


    '-- CHANGE
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date   ' zalberex(1532)
        Get
            ' A DBNull column reads as Nothing, which for Date is DateTime.MinValue; the column
            ' has no default value, so only AddNew or data loaded from the database fills it.
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return Me.mDataRow(FieldNames.CreatedDateTime)
        End Get

    End Property


    '-- CHANGE
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As System.Byte()   ' zalberex(1473)
        Get
            ' DBNull reads as Nothing. When the row was loaded from the database this holds the
            ' row's timestamp, which the UPDATE statement compares against and IsTimeStampCurrent
            ' checks before saving.
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return Me.mDataRow(FieldNames.ConcurTimeStamp)
        End Get

        Set(ByVal Value As System.Byte())
            ' The array is stored as given; SaveRecord overwrites it with the value returned
            ' through the @ConcurTimeStamp output parameter after every successful write.
            Me.mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set

    End Property


    '-- CHANGE
    <System.ComponentModel.DisplayName("Order")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.OrderId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLOrders")>
    <RadListFilter(True, 0)>
    Public Property OrderId() As Integer   ' zalberex(1129)
        Set(ByVal Value As Integer)
            ' The column default is -1, which the Order property treats as "no order yet" and
            ' answers with a new, unsaved Order instead of a database lookup.
            Me.mDataRow(FieldNames.OrderId) = Value

        End Set

        Get
            Return Me.mDataRow(FieldNames.OrderId)
        End Get

    End Property

    ''' <summary>
    ''' Returns the Order this line points to, loading it lazily and reloading only when OrderId
    ''' changes. For example, with OrderId 42 the first access builds an Order, calls AddNew, and
    ''' then OpenRecord(42) unless its ID is already 42; further accesses with OrderId still 42
    ''' return the cached object without a query, while changing OrderId to 7 makes the next access
    ''' open order 7.
    ''' </summary>
    Public ReadOnly Property Order() As Order   ' zalberex(1378)
        Get
            If Me._order Is Nothing Then
                ' The Order is given the same system arguments and transaction as this line, so
                ' its reads go through the same connection and transaction context.
                Me._order = New Order(Me.mSysArgs, Me.mDbTransaction)
                Me._order.AddNew()
            End If

            With Me._order
                ' Only a mismatch between the cached order's ID and OrderId causes any work; CInt
                ' is applied because ID is typed as Object.
                If CInt(.ID) <> Me.OrderId Then
                    If Me.OrderId = -1 Then
                        ' OrderId -1 is the column default for a line not yet tied to an order, so
                        ' the cached Order is reset to a blank new record rather than looked up.
                        .AddNew()
                    Else
                        Dim result As IMethodResult

                        result = .OpenRecord(Me.OrderId)
                        If result.Result <> MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next access starts
                            ' again from a fresh Order instead of reusing one left half-opened by
                            ' the failed call.
                            Me._order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._order
        End Get
    End Property

    '-- CHANGE
    <System.ComponentModel.DisplayName("Version")>
    <RadPropertyKey(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Version)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Version is required")>
    Public Property Version() As Integer   ' zalberex(1129)
        Set(ByVal Value As Integer)
            ' The version number is part of the duplicate check only through the filter methods
            ' such as ListAsDataTableByOrderIdPOVersion; ValidateRecord only requires it to be
            ' non-zero.
            Me.mDataRow(FieldNames.Version) = Value

        End Set

        Get
            Return Me.mDataRow(FieldNames.Version)
        End Get

    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Starts a blank record: any previously loaded values are discarded with the old row, OldId
    ''' goes to 0 so a later UPDATE cannot target the former record, and mbIsNew makes the next
    ''' SaveRecord issue an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()   ' zalberex(1150)
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow
        ' CreatedDateTime takes the local machine clock, not the database server date that
        ' DeleteRecord compares DeletedDate against.
        Me.mDataRow(FieldNames.CreatedDateTime) = DateTime.Now  ' NEW
        ' Setting the column directly, instead of through the DeletedDate property, leaves
        ' RecordIsDeleted as the False assigned a few lines above.
        Me.mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue  ' NEW
    End Sub


    '-- CHANGE
    Public Overrides Sub Clone()   ' zalberex(1884)
        ' get rid of ID Information
        Me.mbIsNew = True
        ' Turns the loaded record into an unsaved copy: all column values stay, but with mbIsNew
        ' True and the key at 0 the next SaveRecord inserts a new row. The copied ConcurTimeStamp
        ' is not sent on insert because that parameter is output-only there. An unchanged clone
        ' still has the same ProductCode, OrderId and LineNumber as its source, so
        ' ValidateRecordUsingDatabase rejects it until one of those is changed.
        Me.OldId = 0

        ' must do this as it's the primary key
        Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId) = 0
    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean   ' zalberex(1542)
        ' Delegates unchanged to the base implementation, which receives whatever filter the
        ' caller built, including the default DeletedDate parameter added by the FilterArguments
        ' constructor.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean   ' zalberex(1543)
        ' A DBNull key answers False without a query.
        If IsDBNull(value) Then Return False


        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' CInt throws for a value that cannot be converted to Integer, such as a non-numeric
            ' string, before any query is run.
            .Id("=") = CInt(value)
            Return Me.RecordExists(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Create a DataRow to match this businessLayer's DataStructure
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)   ' zalberex(1151)
        ' A separate instance is created only to obtain a DataRow from a table that has this
        ' class's columns; that template row, the caller's row and the field list from
        ' FieldNames.ToArray are then handed to the three-argument base overload.
        Dim newRow As System.Data.DataRow
        Dim myBusObject As PendingPurchaseOrderLines

        myBusObject = New PendingPurchaseOrderLines(Me.mSysArgs, Me.mDbTransaction)
        newRow = myBusObject.mDataTable.NewRow
        Me.InitDataRow(dataRow, newRow, PendingPurchaseOrderLines.FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(value As String) As Integer  ' zalberex(2176)
        ' Fixes the key type to Integer for the base class's generic lookup by code.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Returns Array of Field Names 
    ''' *** Note: This function MUST match the SELECT SQL Statement assigned to the static string 'strOpenRecordSelect'
    ''' </summary>
    ''' <returns>String Array of Field Names</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()   ' zalberex(1152)
        ' Column order here follows FieldNames.ToArray, which lists the same columns in the same
        ' order as OpenRecordSelect.
        Return PendingPurchaseOrderLines.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult   ' zalberex(1153)
        ' An ID of 0 never reaches the database; CInt(Nothing) is also 0, so a missing value takes
        ' this branch too, while a value that cannot be converted throws instead.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.FailNotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            ' The record is found by key equality and loaded through the shared filter-based open
            ' in the base class.
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult   ' zalberex(1538)
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    '-- CHANGE
    Public Function OpenRecordByProductCode(productCode As String) As IMethodResult
        ' Opens the line whose ProductCode equals the argument exactly as given; unlike the
        ' ProductCode property setter, the argument is not trimmed first.
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCode("=") = productCode
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End With
    End Function


    '-- CHANGE
    Public Function RecordExistsForProductCode(productCode As String) As Boolean
        ' Equality test on ProductCode only, across all orders; it does not include OrderId or
        ' LineNumber as the save-time duplicate check does.
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCode("=") = productCode
            Return Me.RecordExists(filterArgs)
        End With
    End Function


    ''' <summary>
    ''' Save DB Record. 
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult   ' zalberex(1154)
        ' The parameterless overload is left to the base class.
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Save DB Record. 
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult   ' zalberex(1629)
        Dim validationErrors As List(Of IValidateRecordResult)
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is chosen once up front so the same value is used for the broadcast in both
        ' branches and for the audit in the local branch.
        If Me.mbIsNew Then
            action = zalbeRexAction.InsertRecord
        Else
            action = zalbeRexAction.UpdateRecord
        End If

        ' WebService and WinForm clients delegate the whole save; every other client type runs the
        ' local branch below.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Dim providerResult As New MethodResult

                ' Remote client types hand the whole object to DalvaVanProvider, and no local
                ' validation or SQL runs here. Events are broadcast only when the provider
                ' reports success, and its message lands in ErrorMessage.
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If

                    ' On the remote path the key and timestamp in this object's row are not
                    ' refreshed here; only the status is set.
                    providerResult.Result = MethodResultStatus.Success
                Else
                    providerResult.Result = MethodResultStatus.FailExceptionRaised
                End If

                Return providerResult

            Case Else
                ' If this flag is set to True by the Child, then ReOpenRecord will be called when SaveRecord is complete
                Me.ReOpenRequired = False

                ' Perform validations
                validationErrors = Me.ValidateRecord()
                ' Database checks append to the same list as the in-memory checks, so a caller
                ' receives field errors, the duplicate error and the concurrency error together in
                ' one result.
                Me.ValidateRecordUsingDatabase(validationErrors)

                If validationErrors.Count > 0 Then
                    ' Any validation error stops the save before a command is built.
                    Return New MethodResult(validationErrors)
                End If
                If Me.HasChanges = False Then
                    ' With nothing changed, Success is returned without touching the database, so
                    ' no audit is written and no event is broadcast.
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                Try
                    Dim dbCmd As System.Data.Common.DbCommand
                    ' mbIsNew decides between the INSERT and the timestamp-guarded UPDATE.
                    dbCmd = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)

                    ' A zero count means the UPDATE matched no row because the key or the stored
                    ' ConcurTimeStamp no longer matched, e.g. another user saved the line after it
                    ' was loaded. ReOpenRequired is raised so the caller knows the data must be
                    ' reloaded before another attempt.
                    If Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCmd) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.FailKeyHasChanged)
                    End If
                    If Me.mbIsNew Then
                        ' The new identity comes back through the ReturnId output parameter filled
                        ' by SCOPE_IDENTITY() in the INSERT batch; it is written into the key
                        ' column so later reads of ID, OldId and the next UPDATE use the real key.
                        Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId) = CInt(Me.mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If
                    ' The field-name constant is not empty, so the timestamp is always copied back
                    ' here; keeping the new value is what lets the next UPDATE on this object
                    ' match its WHERE clause.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then

                        Me.mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")

                    End If

                    ' The audit entry is written before AcceptChanges.
                    Me.SaveRecordAudit(action)

                    ' AcceptChanges commits the row's pending values, changing its RowState to
                    ' Unchanged.
                    Me.mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If

                    ' must do this as it's the primary key
                    Me.OldId = Me.ID

                    ' record no longer is new after 1st Save
                    Me.mbIsNew = False
                    ' OldId and mbIsNew were updated just above, so a second SaveRecord on the
                    ' same object issues an UPDATE keyed by the newly assigned ID.
                    result.Result = MethodResultStatus.Success

                Catch ex As System.Exception
                    ' Any exception from building or running the command, copying output values,
                    ' auditing or broadcasting becomes a failed result carrying the exception, so
                    ' the caller receives an IMethodResult instead of a thrown exception.
                    result = New MethodResult("Error Saving Pending Purchase Order Lines", ex)
                End Try

                Return result
        End Select

    End Function   ' zalberex(1155)


    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult   ' zalberex(2539)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Dim providerResult As New MethodResult

                ' Remote clients send the parent type, parent ID, both value lists and the
                ' optional argument to the provider, which does all the work; only its success
                ' flag and error message are used here.
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = MethodResultStatus.Success
                Else
                    providerResult.Result = MethodResultStatus.FailExceptionRaised
                End If

                Return providerResult

            Case Else
                ' CInt runs first, so a parentId that cannot be converted throws before any row is
                ' touched.
                Dim parentIdInt As Integer = CInt(parentId)
                Dim ndx As Integer
                Dim itemResult As IMethodResult
                Dim filterArgs As FilterArguments

                filterArgs = New FilterArguments
                With filterArgs
                    ' Loop thru Checked Items, If Parent/Child Does not exists, Add.
                    For ndx = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CInt(checkedValues(ndx))
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            Me.AddNew()
                            itemResult = Me.SaveRecord(False)
                            If itemResult.Result <> MethodResultStatus.Success Then
                                Return itemResult
                            End If
                        End If
                    Next

                    ' Loop thru UnChecked Items, Delete Child.
                    For ndx = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value is treated as the key of a line and converted with
                        ' CInt, which throws on a value that cannot be converted.
                        Dim childId As Integer = CInt(unCheckedValues(ndx))
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is left True after this method returns, which later
                            ' changes how DeleteRecord and GetDeleteFilterArguments behave on this
                            ' same instance.
                            Me.EnforceDelete = True
                            ' The delete runs without broadcasting events and with warnings
                            ' ignored.
                            itemResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            ' Processing stops at the first failure; items handled before it stay
                            ' deleted, and the remaining values are not processed.
                            If itemResult.Result <> MethodResultStatus.Success Then
                                Return itemResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(MethodResultStatus.Success)
        End Select
    End Function


    ''' <summary>
    ''' Indicates that the current DataObject has changes
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean   ' zalberex(4136)
        Get
            ' Change detection is left entirely to the base class; the local save path returns
            ' early when this reports False.
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert;
    ''' SaveRecord passes mbIsNew for both, which keeps the SQL text and the parameters in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand   ' zalberex(1157)
        Dim dbCmd As System.Data.Common.DbCommand
        If Me.mbIsNew Then
            dbCmd = Me.CreateInsertDbCommand(myDb)
        Else
            dbCmd = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function   ' zalberex(1158)

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand   ' zalberex(1349)
        Dim strSql As New System.Text.StringBuilder
        ' Eight columns are written: LineNumber, ProductCode, Price, Quantity, Processed,
        ' DeletedDate, OrderId and Version. The key is produced by the database and returned
        ' through @ReturnId, and the timestamp is read back through @ConcurTimeStamp.
        strSql.Append("INSERT INTO " & TABLE_NAME & "(")
        strSql.Append(FieldNames.LineNumber)
        strSql.Append(", ProductCode")
        strSql.Append(", " & FieldNames.Price)
        strSql.Append(", " & FieldNames.Quantity)
        strSql.Append(", " & FieldNames.Processed)
        strSql.Append(", " & FieldNames.DeletedDate)
        strSql.Append(", " & FieldNames.OrderId)
        strSql.Append(", " & FieldNames.Version)
        strSql.Append(") VALUES(")
        strSql.Append(" @" & FieldNames.LineNumber)
        strSql.Append(", @" & FieldNames.ProductCode)
        strSql.Append(", @" & FieldNames.Price)
        strSql.Append(", @" & FieldNames.Quantity)
        strSql.Append(", @" & FieldNames.Processed)
        strSql.Append(", @" & FieldNames.DeletedDate)
        strSql.Append(", @" & FieldNames.OrderId)
        strSql.Append(", @" & FieldNames.Version)
        ' The second statement of the batch reads the identity produced by this INSERT and the
        ' row's timestamp into the two output parameters that SaveRecord copies back into the row.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.PendingPurchaseOrderLinesId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)

    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand   ' zalberex(1350)

        Dim strSql As New System.Text.StringBuilder
        Dim dbCmd As DbCommand

        strSql.Append("UPDATE " & TABLE_NAME & " SET ")
        strSql.Append(Me.SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the UPDATE only matches when both the key and the timestamp
        ' loaded with the record are still current, so a change saved by someone else makes it
        ' affect no rows, which SaveRecord reports as FailKeyHasChanged.
        strSql.Append(" WHERE " & FieldNames.PendingPurchaseOrderLinesId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' After the update, the row's new timestamp is read into @ConcurTimeStamp and @ReturnId is
        ' set to the key, giving insert and update the same two output values.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.PendingPurchaseOrderLinesId & "=@WhereId")

        dbCmd = myDb.GetSqlStringCommand(strSql.ToString)
        ' The WHERE key comes from OldId, the ID the record was loaded or last saved with, not
        ' from the current value of the ID property.
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)
        Return dbCmd

    End Function

    ''' <summary>
    ''' Parameter names match the @-placeholders in CreateInsertDbCommand and in the SET text from
    ''' SaveRecordUpdateSQLGet, because they are built from the same FieldNames constants.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)   ' zalberex(1325)

        myDb.AddInParameter(myDbCommand, FieldNames.LineNumber, DbType.Int32, Me.LineNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductCode, DbType.String, Me.ProductCode)
        myDb.AddInParameter(myDbCommand, FieldNames.Price, DbType.Decimal, Me.Price)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.Processed, DbType.Boolean, Me.Processed)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderId, DbType.Int32, Me.OrderId)
        myDb.AddInParameter(myDbCommand, FieldNames.Version, DbType.Int32, Me.Version)

        ' The cast to SqlCommand throws if the database object produced any other command type, so
        ' this code requires a SQL Server provider.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            Dim p As System.Data.SqlClient.SqlParameter
            p = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                ' On insert the timestamp is only received from the database; no input value is
                ' sent.
                p.Direction = System.Data.ParameterDirection.Output
            Else
                p.Direction = System.Data.ParameterDirection.InputOutput
                ' On update the loaded timestamp is sent for the WHERE comparison, and the same
                ' parameter then receives the new timestamp from the trailing SELECT.
                p.Value = Me.ConcurTimeStamp
            End If
        End With

        ' ReturnId is filled by both the insert and the update batch, but SaveRecord reads it only
        ' after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub   ' zalberex(3284)

    ''' <summary>
    ''' Checks if data passes validatation for saving
    ''' </summary>
    ''' <returns>Any errors detected</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)   ' zalberex(1349)
        ' All checks run and every failure is collected, so the caller sees all field errors at
        ' once rather than only the first.
        Dim errors As New List(Of IValidateRecordResult)

        ' Comparing an Integer with Nothing compares it with 0, so only LineNumber 0, the column
        ' default, is reported as missing.
        If Me.LineNumber = Nothing Then
            errors.Add(New ValidateRecordResult("LineNumber", "Line Number must be specified."))

        End If

        ' An empty ProductCode fails this check, as does Nothing; the setter's Trim means an
        ' all-space entry also arrives here as an empty string.
        If String.IsNullOrEmpty(Me.ProductCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product Code must be specified."))

        End If

        ' Note: No LookupCode property used and no related table, so the unique 'FindMember' is checked for duplicates
        ' during 'ValidateRecordUsingDatabase()

        If Me.Quantity < 0 Then
            ' Zero is allowed; only values below zero, e.g. -1, are rejected.
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be non negative."))

        End If

        ' As with LineNumber, this flags only an OrderId of 0.
        If Me.OrderId = Nothing Then
            errors.Add(New ValidateRecordResult("OrderId", "Order must be specified."))

        End If

        ' A Version of 0, the column default, is reported as missing, so a new line must be given
        ' a version before it can be saved.
        If Me.Version = Nothing Then
            errors.Add(New ValidateRecordResult("Version", "Version must be specified."))

        End If
        ' Price and Processed are not checked here.
        Return errors
    End Function   ' zalberex(1350)

    ''' <summary>
    ''' Checks against database if data passes validatation for saving
    ''' </summary>
    ''' <returns>Any errors detected</returns>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))   ' zalberex(1728)
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCode("=") = Me.ProductCode
            .OrderId("=") = Me.OrderId
            .LineNumber("=") = Me.LineNumber
            .Id("<>") = Me.ID
            ' The filter keeps whatever default DeletedDate parameter the FilterArguments
            ' constructor added, and the error text tells the user that a deleted line may be the
            ' one in the way.
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this LineNumber and Product Code already exists for this order.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' The concurrency check runs for both new and existing records, after the duplicate check,
        ' and adds its error to the same list.
        If Me.IsTimeStampCurrent = False Then
            ' Checks for Concurrency
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks that a row with key OldId still carries the timestamp held in this object; the
    ''' matching itself is done by the base overload that takes the filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean   ' zalberex(1460)
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .ClearFilterParameters()

            ' OldId is used rather than ID so the check targets the row this object was loaded
            ' from.
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Delete Record.
    ''' </summary>
    ''' <returns>Returns a Status Code and Error Message</returns>
    ''' <remarks> May not used the default 'OpenRecord' as DeleteRecord() may used to delete record(s) other than the current record.</remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult   ' zalberex(1161)
        ' Equals on the boxed value only matches an Integer zero.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.FailNotFound, "Unable to delete " & Me.ClassNameAsWords & " & record where PendingPurchaseOrderLinesId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Dim providerResult As New MethodResult

                ' The provider also receives EnforceDelete, and events are broadcast only when it
                ' reports success.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(zalbeRexAction.DeleteRecord, value)
                    End If

                    providerResult.Result = MethodResultStatus.Success
                Else
                    providerResult.Result = MethodResultStatus.FailExceptionRaised
                End If

                Return providerResult

            Case Else
                Try

                    ' Open Record - Needed to check if DeletedDate has been set to Date before calling DeleteOK
                    result = Me.OpenRecord(value)

                    ' Check for When DeletedDate is between ReActivationDate:=DeletedDate - 1 and GetServerDate
                    ' - likely to have been reActivated between now and this Method Started to execute
                    ' Trap Vast Majority of cases.
                    If result.Result = MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
                        ' Returning Success here skips DeleteRecordOK, the delete command, the
                        ' audit and the broadcast. With EnforceDelete True, as SaveCheckedListData
                        ' sets it, the full delete path runs even for a line whose DeletedDate is
                        ' already earlier than the server date.
                        Return New MethodResult(MethodResultStatus.Success)
                    End If

                    ' The OpenRecord call above loads the target into this same instance,
                    ' replacing whatever record it held before. A failed open, such as a key that
                    ' matches no row, is passed back unchanged.
                    If result.Result <> MethodResultStatus.Success Then
                        Return result
                    End If
                    ' The check is called with warnings ignored, regardless of the ignoreWarnings
                    ' argument given to DeleteRecord.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Success Then
                        Return result
                    End If


                    ' 1. Delete Children
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren currently always reports Success, so this only stops the
                    ' delete if that method starts returning a failure.
                    If result.Result <> MethodResultStatus.Success Then Return result
                    ' 2. Delete Self
                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        ' A new FilterArguments is built for the delete, so its constructor's
                        ' default DeletedDate parameter is part of what CreateDeleteDbCommand
                        ' receives.
                        .Id("=") = CInt(value)
                        Using dbCmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            ' The affected-row count is ignored here, so a statement that removes
                            ' nothing still continues to the audit and the Success result.
                            Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCmd)
                        End Using
                    End With

                    ' Setting the flag directly marks the in-memory object as deleted without
                    ' changing its DeletedDate column.
                    Me.RecordIsDeleted = True
                    ' The audit runs after the delete statement, so it is skipped whenever that
                    ' statement throws.
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        ' Listeners receive the key that was passed in, which is the same record
                        ' now loaded in this instance.
                        Me.Broadcast(zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(MethodResultStatus.Success)

                Catch ex As System.Exception
                    ' SqlExceptions with this Number get the foreign-key wording from
                    ' CoreApplication. Every other exception, including other SqlExceptions,
                    ' gets the generic text with ex.Message appended.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Pending Purchase Order Lines' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Check if OK to Delete Record.
    ''' </summary>
    ''' <remarks>Eg Check that the parameters are Valid, Check if OK to Delete This record and any Linked Records.</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult   ' zalberex(1281)

        ' The result starts as FailNotFound and is only switched to Success when a branch below
        ' decides so.
        Dim result As New MethodResult(MethodResultStatus.FailNotFound)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                ' The provider fills the error and warning messages by reference; any failure
                ' becomes FailNotFound here.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FailNotFound
                End If

                Return result

            Case Else
                Dim displayName As String

                displayName = Me.ClassNameAsWords()

                ' If there any Hard Errors encountered at this stage, then simply Return.
                If Len(result.ErrorMessage) > 0 Then
                    ' Errors are tested before ignoreWarnings, so ignoreWarnings can never let a
                    ' hard error through.
                    Return result
                End If

                ' Return any Warnings encountered at this stage.
                If ignoreWarnings Then
                    ' With warnings ignored, a fresh Success result is returned, so any warning
                    ' text collected so far is dropped.
                    Return New MethodResult(MethodResultStatus.Success)

                ElseIf Len(result.WarningMessage) > 0 Then
                    ' With warnings not ignored, a warning stops the delete and is returned while
                    ' the status is still FailNotFound.
                    Return result

                End If

                ' Reached only when there is no error and no warning.
                result.Result = MethodResultStatus.Success
                Return result
        End Select
    End Function


    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult   ' zalberex(2384)
        ' The base overload receives a new instance made from the system arguments alone, without
        ' this object's transaction.
        Return Me.DeleteRecordsByIds(New PendingPurchaseOrderLines(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult   ' zalberex(1887)
        ' This FilterArguments has only its constructor's default DeletedDate parameter, so the
        ' base delete is limited by that parameter alone.
        Dim filterArgs As New FilterArguments

        ' Bulk delete runs with no event broadcast and with warnings not ignored.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all children 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult   ' zalberex(1289)
        Try
            ' No child tables belong to this line, so the method reports success without touching
            ' the database.
            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Pending Purchase Order Lines", ex)
        End Try
    End Function

    ''' <summary>
    ''' Get a FilterArguments Expression that does not contain a AND DeletedDate = ""
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As PendingPurchaseOrderLines.FilterArguments
        ' Starts from the constructor's default DeletedDate parameter; with EnforceDelete set, the
        ' parameters are cleared so the delete is not limited by that default.
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    '-- CHANGE
    Public Function DeleteRecordsByOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Whether deleted rows are included follows EnforceDelete through
        ' GetDeleteFilterArguments.
        Dim filterArgs As PendingPurchaseOrderLines.FilterArguments = GetDeleteFilterArguments()
        ' The order condition is added after any clearing, so it always takes part in the delete.
        filterArgs.OrderId("=") = value

        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Clears DeletedDate on the stored record and then reactivates its children. The work is done
    ''' on a separate instance, so the record currently loaded in this object is left untouched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)   ' zalberex(1703)
        Dim result As IMethodResult

        ' The DeletedDate field-name constant is not empty, so the reactivation always proceeds
        ' past this check.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        ' The separate instance shares this object's system arguments and transaction, so its open
        ' and save run in the same transaction context.
        Dim originalObjectInstance As New PendingPurchaseOrderLines(Me.mSysArgs, Me.mDbTransaction)
        result = originalObjectInstance.OpenRecord(value)
        ' Opening failures are thrown as ApplicationException, not returned as a result.
        If result.Result <> MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The cut-off passed to ReActivateChildRecords is one minute before the stored deletion
        ' time; a line deleted at 10:30 gives 10:29.
        Dim originalDeletedDate As DateTime = originalObjectInstance.DeletedDate.AddMinutes(-1)

        ' once we have this value, then we can ReavtivateIt.
        originalObjectInstance.DeletedDate = Constants.EmptyDateValue

        ' Now save the Record 
        result = originalObjectInstance.SaveRecord()
        ' The save goes through the full SaveRecord path, so validation errors, duplicate
        ' conflicts or a stale timestamp make the reactivation throw instead of silently
        ' continuing.
        If result.Result <> MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Children are reactivated only after the parent's save succeeded.
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Nothing happens here because this line has no child records to bring back.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)   ' zalberex(1810)

    End Sub

#Region " List Methods "


    '-- CHANGE
    Public Function PendingPurchaseOrderLiness() As IQueryable(Of PendingPurchaseOrderLines)
        ' Uses a fresh FilterArguments, so only the constructor's default DeletedDate parameter
        ' limits the rows returned.
        Return PendingPurchaseOrderLiness(New PendingPurchaseOrderLines.FilterArguments)
    End Function
    ''' <summary>
    ''' Loads every matching row with the full OpenRecordSelect column list and turns each into its
    ''' own object sharing this object's system arguments and transaction.
    ''' </summary>
    Private Function PendingPurchaseOrderLiness(filterArgs As IFilterArguments) As IQueryable(Of PendingPurchaseOrderLines)
        Dim datas As New List(Of PendingPurchaseOrderLines)
        Dim dataTable As System.Data.DataTable
        Dim businessObject As PendingPurchaseOrderLines
        Dim strSelect As String
        Dim strOrderBy As String

        '-- CHANGE
        strSelect = PendingPurchaseOrderLines.FieldNames.OpenRecordSelect

        strOrderBy = String.Empty
        ' No ORDER BY is given, so the row order is whatever the database returns.
        Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSelect, strOrderBy)
            dataTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In dataTable.Rows
            businessObject = New PendingPurchaseOrderLines(Me.mSysArgs, Me.mDbTransaction)
            ' Each object is filled from its own row, so later edits to one list entry do not
            ' affect this object or the other entries.
            businessObject.OpenRecordByDataRow(row)
            datas.Add(businessObject)
        Next

        ' The result is an in-memory array wrapped as IQueryable, so LINQ operators applied by
        ' callers run in memory rather than being translated to SQL.
        Return datas.ToArray.AsQueryable()

    End Function
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' A fresh FilterArguments means only the constructor's default DeletedDate parameter
        ' filters the list.
        Return ListAsDataTable(New PendingPurchaseOrderLines.FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim strSql As String
        Dim strOrderBy As String
        Dim strRadFilter As String
        Dim strWhere As String


        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                ' Remote clients get the table built by the provider; none of the local SQL below
                ' runs for them.
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSql = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strRadFilter = ""
                        ' As the last assignment to strOrderBy, this decides the list order: rows
                        ' are sorted by the database function dbo.fnSortNumericAlpha applied to
                        ' LineNumber.
                        strOrderBy = " ORDER BY dbo.fnSortNumericAlpha(LineNumber)"
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter arguments, including any default
                ' DeletedDate parameter they carry.
                strWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSql, strWhere, strOrderBy, strRadFilter)
                    Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
                End Using
        End Select
    End Function
    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the constructor's default parameter filters the combo
    ''' list.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PendingPurchaseOrderLines.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim strWhere As String
        Dim strSelect As String
        Dim strWildCardSelect As String
        Dim strOrderBy As String


        ' Unlike ListAsDataTable there is no client-type branch, so remote clients also run this
        ' local query.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strWildCardSelect = ""
                strOrderBy = ""
                ' The combo gets two columns, the key as [ID] and LineNumber as [Line Number], so
                ' ProductCode is not shown in it.
                strSelect = "SELECT  [dbo].[PendingPurchaseOrderLines].PendingPurchaseOrderLinesId As [ID], [dbo].[PendingPurchaseOrderLines].LineNumber AS [Line Number] FROM [dbo].[PendingPurchaseOrderLines]"
                ' This ordering sorts LineNumber as stored, unlike the function-based sort
                ' ListAsDataTable uses.
                strOrderBy = " ORDER BY [dbo].[PendingPurchaseOrderLines].LineNumber ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload receives the SELECT, WHERE and ORDER BY pieces built here, with an
        ' empty wildcard select.
        Return Me.FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strWildCardSelect)
    End Function   ' zalberex(1412)

    ''' <summary>
    ''' Test if DataRow could be added to DataTable without broaking DB Consraints
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean   ' zalberex(1432)
        ' Uniqueness within the DataTable is tested on ProductCode alone, which is looser than the
        ' ProductCode, OrderId and LineNumber combination checked by ValidateRecordUsingDatabase.
        Dim fields() As String

        ReDim fields(0)
        fields(0) = DISPLAY_FIELDNAME

        ' The field list is passed through GetMappedFieldNames before the comparison, so the names
        ' tested are the mapped ones rather than the raw constant.
        fields = Me.GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function   ' zalberex(4064)


    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object   ' zalberex(1170)
        Dim strOrderBySql As String = String.Empty
        ' An empty ORDER BY is passed on, leaving the ordering to the overload below.
        Return Me.FetchList(filterArgs, strOrderBySql)
    End Function   ' zalberex(1169)

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object   ' zalberex(1308)
        Dim strJoinTables As String
        Dim strExtraOptions As String
        Dim strWhere As String

        ' A Nothing filter is replaced by a fresh FilterArguments, so the list is then limited
        ' only by its default DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New PendingPurchaseOrderLines.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""

                '-- CHANGE
                strExtraOptions = "SELECT [dbo].[PendingPurchaseOrderLines].PendingPurchaseOrderLinesId AS [ID], [dbo].[PendingPurchaseOrderLines].LineNumber AS [Line Number], [dbo].[PendingPurchaseOrderLines].ProductCode AS [Product Code], [dbo].[PendingPurchaseOrderLines].Price AS [Price], [dbo].[PendingPurchaseOrderLines].Quantity AS [Quantity], [dbo].[PendingPurchaseOrderLines].Processed AS [Processed], [dbo].[PendingPurchaseOrderLines].DeletedDate AS [Deleted Date], [dbo].[PendingPurchaseOrderLines].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Order].OrderID, [dbo].[Order].FeederShipmentVesselName AS [Order], [dbo].[PendingPurchaseOrderLines].Version AS [Version] FROM [dbo].[PendingPurchaseOrderLines]  INNER JOIN dbo.[Order] ON [dbo].[PendingPurchaseOrderLines].[OrderId] = dbo.[Order].[OrderID]"
                ' The join is already inside the SELECT text, so no extra join clause is passed.
                strJoinTables = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql comes from the caller unchanged.
        Return Me.FetchList(filterArgs, strExtraOptions, strWhere, orderBySql, strJoinTables)

    End Function


    ''' <summary>
    ''' Returns a DataSet based on the specified fetchName and filterArgs
    ''' </summary>
    ''' <param name="fetchName">Name of Dataset Required</param>
    ''' <param name="filterArgs">Filtering Arguments</param>
    ''' <returns>DataSet</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet   ' zalberex(2329)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' The local path has no named data sets, so every fetchName throws here.
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select
    End Function

    ''' <summary>
    ''' Perform OnDemand MethodName. based on DataObject
    ''' </summary>
    ''' <param name="methodName">Name Of Method to Perform</param>
    ''' <param name="szData">String Array of Data Required to assist the Method</param>
    ''' <param name="errMsg">Error Messages</param>
    ''' <returns>True if successful, otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean   ' zalberex(4096)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' The local path supports no generic operations; the error message is set and
                ' False returned.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Perform FetchOperation on the DataObject to process and return a DataSet
    ''' </summary>
    ''' <param name="fetchName">Name Of fetch to Perform</param>
    ''' <param name="dsData">DataSet of Data</param>
    ''' <param name="errMsg">Error Messages</param>
    ''' <returns>True if successful, otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean   ' zalberex(4097)
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WinForm
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' Same as the string overload: no local data-set operations, so False with a
                ' message naming the fetch.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function

#End Region

    '-- CHANGE
    Public Function ListAsPendingPurchaseOrderLiness() As List(Of PendingPurchaseOrderLines)
        ' Passes Nothing as the filter, which goes straight to Data.CreateCommand instead of being
        ' replaced by a fresh FilterArguments.
        Return ListAsPendingPurchaseOrderLiness(Nothing)
    End Function
    ''' <summary>
    ''' Public one-argument entry point that forwards to the private loader below.
    ''' </summary>
    Public Function ListAsPendingPurchaseOrderLines(filterArgs As IFilterArguments) As List(Of PendingPurchaseOrderLines)
        Return ListAsPendingPurchaseOrderLiness(filterArgs)
    End Function
    ''' <summary>
    ''' Same loading steps as PendingPurchaseOrderLiness, but the caller receives a List that can be
    ''' changed instead of an IQueryable.
    ''' </summary>
    Private Function ListAsPendingPurchaseOrderLiness(filterArgs As IFilterArguments) As List(Of PendingPurchaseOrderLines)
        Dim datas As New List(Of PendingPurchaseOrderLines)
        Dim dataTable As System.Data.DataTable
        Dim businessObject As PendingPurchaseOrderLines
        Dim strSelect As String
        Dim strOrderBy As String


        '-- CHANGE
        strSelect = PendingPurchaseOrderLines.FieldNames.OpenRecordSelect

        strOrderBy = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSelect, strOrderBy)
            dataTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In dataTable.Rows
            businessObject = New PendingPurchaseOrderLines(Me.mSysArgs, Me.mDbTransaction)
            ' Each row becomes its own object sharing this object's system arguments and
            ' transaction.
            businessObject.OpenRecordByDataRow(row)
            datas.Add(businessObject)
        Next

        Return datas
    End Function


    '-- CHANGE
    Public Function PendingPurchaseOrderLinessByDeletedDate(value As Date) As IQueryable(Of PendingPurchaseOrderLines)
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            ' Keeps rows whose DeletedDate is on or after the given date, and the result is
            ' returned as IQueryable over objects already loaded into memory.
            .DeletedDate(">=") = value
            Return Me.PendingPurchaseOrderLiness(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Applies the same DeletedDate condition through ListAsDataTable, so remote clients get it
    ''' through the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Same DeletedDate condition, returning a List of loaded objects.
    ''' </summary>
    Public Function ListAsPendingPurchaseOrderLinessByDeletedDate(value As Date) As List(Of PendingPurchaseOrderLines)
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = value
            Return Me.ListAsPendingPurchaseOrderLiness(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Same DeletedDate condition applied to the combo list, whose query always runs locally.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

    '-- CHANGE
    Public Function PendingPurchaseOrderLinessByOrderId(value As Integer, deletedDate As Date) As IQueryable(Of PendingPurchaseOrderLines)
        ' Combines the DeletedDate cut-off with an exact OrderId match; both conditions must hold
        ' for a row to be returned.
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            Return Me.PendingPurchaseOrderLiness(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' DataTable form of the OrderId and DeletedDate filter, routed through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByOrderId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' List form of the OrderId and DeletedDate filter.
    ''' </summary>
    Public Function ListAsPendingPurchaseOrderLinessByOrderId(value As Integer, deletedDate As Date) As List(Of PendingPurchaseOrderLines)
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            Return Me.ListAsPendingPurchaseOrderLiness(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Combo-list form of the OrderId and DeletedDate filter.
    ''' </summary>
    Public Function FetchListForComboControlByOrderId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs

            ' Start Area Filter Code
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            Return Me.FetchListForComboControl(filterArgs)
        End With
    End Function

    '-- CHANGE
    Public Function ListAsDataTableByOrderIdPOVersion(OrderId As Integer, deletedDate As Date, POVersion As Integer) As System.Data.DataTable
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = OrderId
            ' Adds an exact Version match, so only the lines of one version of the given order are
            ' listed; e.g. OrderId 42 with POVersion 2 leaves out version 1 lines.
            .Version("=") = POVersion
            Return Me.ListAsDataTable(filterArgs)
        End With
    End Function
    '-- CHANGE
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        ' Counts with the same DeletedDate condition the list methods use, so a count here matches
        ' the length of ListAsPendingPurchaseOrderLinessByDeletedDate for the same date.
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
            Return Me.RecordCount(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Count with the same OrderId and DeletedDate conditions as ListAsDataTableByOrderId.
    ''' </summary>
    Public Function RecordCountByOrderId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New PendingPurchaseOrderLines.FilterArguments

        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId("=") = value
            Return Me.RecordCount(filterArgs)
        End With
    End Function

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Typed filter builder for this table: each property setter records a condition for one column
    ''' with its DbType and comparison operator, and the Data helpers turn the recorded conditions
    ''' into the WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments   ' zalberex(1171)

#Region " Filterable & OrderBy Fields "

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base class's default DeletedDate parameter for
            ' this table; GetDeleteFilterArguments clears it when EnforceDelete is set.
            MyBase.AddDefaultDeletedDateParameter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        '-- CHANGE
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                ' The operator comes from the optional argument, so .Id("<>") = 5 records a "not
                ' equal to 5" condition.
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.PendingPurchaseOrderLinesId, DbType.Int32, Value, arithOperator)

            End Set
            Get
                ' The getter ignores the operator argument and returns the stored value for the
                ' column, or Nothing (0) when none was set.
                Return Me.GetFilterValue(Of Integer)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.PendingPurchaseOrderLinesId, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.LineNumber, DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.LineNumber, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                ' The product code is filtered as DbType.AnsiString, while the save parameters
                ' send it as DbType.String.
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, Value, arithOperator)

            End Set
            Get
                ' Returns an empty string when no ProductCode condition is set.
                Return Me.GetFilterValue(Of String)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ProductCode, "")
            End Get
        End Property

        '-- CHANGE
        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal Value As Decimal)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Price, DbType.Decimal, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Decimal)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Price, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Quantity, DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property Processed(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal Value As Boolean)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Processed, DbType.Boolean, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Boolean)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Processed, Nothing)
            End Get
        End Property

        ' Property Name should be same as Field Name

        '-- CREATE (Deleted Date)
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
            Get
                ' Returns Nothing, that is DateTime.MinValue, when no DeletedDate condition is
                ' set.
                Return Me.GetFilterValue(Of Date)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Records a from/to range on DeletedDate through the base class's range helper rather than
        ''' a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        '-- CHANGE
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Date)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Same range helper applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        '-- CHANGE
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal Value As Byte())
                ' Lets IsTimeStampCurrent match the binary timestamp exactly.
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Byte())(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                ' Used with "=" by the OrderId lookups and by the save-time duplicate check.
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.OrderId, Nothing)
            End Get
        End Property

        '-- CHANGE
        Public Property Version(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                ' Used with "=" by ListAsDataTableByOrderIdPOVersion to pick one version of an
                ' order's lines.
                Me.SetFilter(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Version, DbType.Int32, Value, arithOperator)

            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(PendingPurchaseOrderLines.TABLE_NAME, FieldNames.Version, Nothing)
            End Get
        End Property

#End Region

    End Class

#End Region


#Region " FieldNames Class "
    ''' <summary>
    ''' Single source of the column names used by the properties, the SQL text, the parameters and
    ''' the filters, so renaming a column means changing it here.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PendingPurchaseOrderLinesId hold the same column name.
        ''' </summary>
        Public Const Id As String = "PendingPurchaseOrderLinesId"  ' zalberex(1876)
        Public Const PendingPurchaseOrderLinesId As String = "PendingPurchaseOrderLinesId"   ' zalberex(1119)
        Public Const LineNumber As String = "LineNumber"   ' zalberex(1119)
        Public Const ProductCode As String = "ProductCode"   ' zalberex(1119)
        Public Const Price As String = "Price"   ' zalberex(1119)
        Public Const Quantity As String = "Quantity"   ' zalberex(1119)
        Public Const Processed As String = "Processed"   ' zalberex(1119)
        Public Const DeletedDate As String = "DeletedDate"   ' zalberex(1119)
        Public Const CreatedDateTime As String = "CreatedDateTime"   ' zalberex(1119)
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"   ' zalberex(1119)
        Public Const OrderId As String = "OrderId"   ' zalberex(1119)
        Public Const Version As String = "Version"   ' zalberex(1119)


        ''' <summary>
        ''' Column order here must stay aligned with ToArray below, since both GetOpenRecordSelect
        ''' and GetFieldNames are built from these two members.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PendingPurchaseOrderLinesId, LineNumber, ProductCode, Price, Quantity, Processed, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderId, Version FROM [dbo].[PendingPurchaseOrderLines]"


        ''' <summary>
        ''' Returns Array of Field Names 
        ''' *** Note: This function MUST match the SELECT SQL Statement assigned to the static string 'strOpenRecordSelect'
        ''' </summary>
        ''' <returns>String Array of Field Names</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' The eleven names appear in the same order as the SELECT list in OpenRecordSelect.
            Return {FieldNames.PendingPurchaseOrderLinesId, FieldNames.LineNumber, FieldNames.ProductCode, FieldNames.Price, FieldNames.Quantity, FieldNames.Processed, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.OrderId, FieldNames.Version}
        End Function   ' zalberex(1177)

    End Class
#End Region

#Region "Open Record Methods"

    ''' <summary>
    ''' Create instance of the class and initialize the data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()   ' zalberex(1381)
    End Sub

    ''' <summary>
    ''' Create instance of the class and initialize the data
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)   ' zalberex(2005)
        ' The system arguments go to the base constructor.
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Create instance of the class and initialize the data 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)   ' zalberex(1427)
        ' Only the transaction is given, so the base class receives no system arguments from this
        ' constructor.
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Create instance of the class and initialize the data 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)   ' zalberex(1428)
        ' This is the form the class uses for its own helper instances, so they share the caller's
        ' system arguments and transaction.
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region "New"
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)   ' zalberex(1377)
        ' Base setup runs first; the two settings below are applied after it.
        MyBase.NewCommon(sysArgs, transaction)
        ' The readable name appears in error messages such as the one thrown by the Order
        ' property.
        Me.ClassNameAsWords = ClassNameToText
        ' Marks this class as one that tracks deletion through its DeletedDate column.
        Me.UsesDeletedDate = True

    End Sub
#End Region

    ''' <summary>
    ''' Returns the shared SELECT so the base class's open methods read the same columns, in the
    ''' same order, as the list loaders.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String   ' zalberex(1347)

        '-- CHANGE
        Return PendingPurchaseOrderLines.FieldNames.OpenRecordSelect

    End Function   ' zalberex(1352)

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)   ' zalberex(2091)
        Get
            ' The getter exposes the current row's values as a dictionary.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created before copying, so a dictionary can be applied to an object
            ' that never had a record opened.
            If Me.mDataRow Is Nothing Then
                ' Added to Deal with Fields created after EndUser have started using the system.
                Me.NewData()
            End If

            ' The incoming values overwrite the row's columns; the lines that follow rebuild the
            ' object's state from the result.
            Data.RecordDataToDataRow(Value, Me.mDataRow)
            ' OldId follows the incoming key, so the next UPDATE targets the record the dictionary
            ' came from.
            Me.OldId = Me.ID
            ' A key of 0 marks the object as new, so saving inserts; e.g. a dictionary with key 55
            ' makes OldId 55 and mbIsNew False, and the next save updates row 55.
            Me.mbIsNew = CInt(Me.mDataRow(FieldNames.PendingPurchaseOrderLinesId)) = 0
            ' RecordIsDeleted is derived from DeletedDate, matching the rule the DeletedDate
            ' setter applies.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set

    End Property

    ''' <summary>
    ''' Builds the in-memory schema that every row comes from; the column defaults decide what a new
    ''' record holds before any property is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()   ' zalberex(2092)
        Dim column As System.Data.DataColumn

        ' A new DataTable replaces any earlier one, so rows created before this call belong to the
        ' old table.
        Me.mDataTable = New System.Data.DataTable

        With Me.mDataTable

            column = New System.Data.DataColumn(FieldNames.PendingPurchaseOrderLinesId, GetType(Integer))
            ' A key of 0 is what ID, OpenRecord and RecordData read as "not yet saved".
            column.DefaultValue = 0
            .Columns.Add(column)


            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.LineNumber, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.ProductCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.Price, GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.Quantity, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.Processed, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows start as not deleted, since EmptyDateValue is the value the DeletedDate
            ' setter treats as cleared.
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            ' No default is set here, so the column stays DBNull until AddNew or a database load
            ' fills it, and the CreatedDateTime property then returns Nothing.
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' The timestamp has no meaningful value until a save or load supplies one; the
            ' property getter turns a DBNull here into Nothing.
            column.DefaultValue = Nothing
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.OrderId, GetType(Integer))
            ' -1 is the value the Order property reads as "no order yet", making it return a blank
            ' new Order instead of opening one.
            column.DefaultValue = -1
            .Columns.Add(column)

            '-- CHANGE
            column = New System.Data.DataColumn(FieldNames.Version, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

        End With

    End Sub

End Class
