' Maps one row of the PackrunProductRate table, a rate tied to a packrun, a payment run and a
' product, onto a DataRow held by the base business class, and reads, saves, deletes and lists
' such rows. Most operations first look at the client type: Winforms and Web clients hand the work
' to the DalvaVanProvider, while other clients build SQL here through the nested FilterArguments,
' the FieldNames constants and the shared Data helpers. Saving runs ValidateRecord, then the
' database uniqueness and timestamp checks, then an INSERT or a timestamp-guarded UPDATE, and
' finally copies the new key and timestamp back into the row and moves OldId. The Packrun,
' PaymentRun and Product properties load their parent objects lazily through the same system
' arguments and transaction. The last methods build payment-rate tables from database views and
' fill missing rates from a default or from sales.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.BaseBusinessClass
Imports Torvovia.Interfaces

''' <summary>
''' Every column value lives in mDataRow, whose shape comes from mDataTableInit. The typed
''' properties below only cast to and from that row, so a column name used here must match one added
''' there, or the DataRow lookup throws.
''' </summary>
<DataContract()> _
Public Class PackrunProductRate
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = ""

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, so it appears in the open-failure and delete
    ''' error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Product Rate"
    ''' <summary>
    ''' Used as the table in generated SQL and as the table key under which every FilterArguments
    ''' condition is stored.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunProductRate]"

    ''' <summary>
    ''' Cache for the Packrun property. It is rebuilt only when its ID no longer matches PackrunId,
    ''' and it is reset to Nothing when a load fails.
    ''' </summary>
    Private _packrun As Packrun
    ''' <summary>
    ''' Cache for the PaymentRun property, kept in step with PaymentRunId in the same way.
    ''' </summary>
    Private _paymentRun As PaymentRun
    ''' <summary>
    ''' Cache for the Product property, kept in step with ProductId in the same way.
    ''' </summary>
    Private _product As Product

    '-----------------------------------------------------------------------------------------------------------------------
    ' If true the uniqueness of the table on the server database will not be checked. Some classes may disable this is the table has a key but does not have a meaningful
    ' unique index for validations.
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as the ConcurTimeStamp validation message when IsTimeStampCurrent reports that the
    ''' stored row no longer carries this object's timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by the non-delegated ListAsDataTable. The LEFT OUTER JOINs keep a rate row in the list
    ''' even when its packrun, payment run or product row is missing, and leave that display column
    ''' null.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunProductRateID,  Packrun.GraderCode As [Packrun Grader Code],  PaymentRun.PaymentRunNumber As [Payment Run Payment Run Number],  Product.ProductDescription As [Product Product Description] FROM [dbo].[PackrunProductRate] LEFT OUTER JOIN Packrun ON [dbo].[PackrunProductRate].PackrunID = Packrun.PackrunId LEFT OUTER JOIN PaymentRun ON [dbo].[PackrunProductRate].PaymentRunID = PaymentRun.PaymentRunID LEFT OUTER JOIN Product ON [dbo].[PackrunProductRate].ProductID = Product.ProductId"
    ''' <summary>
    ''' Appended after the WHERE clause, so the list sorts by grader code, then payment run number,
    ''' then product description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Packrun.GraderCode, PaymentRun.PaymentRunNumber, Product.ProductDescription"

    '-----------------------------------------------------------------------------------------------------------------------

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested filter class, so callers that only know the base type still get
        ' arguments that know this table's columns and its default deleted-date condition.
        Return New FilterArguments
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        ' Turns a property name into its database column for filter expressions, for example ID
        ' into PackrunProductRateID. Only stored columns are mapped, so a navigation property such
        ' as Packrun or Product reaches Case Else and throws NotSupportedException.
        Dim sPropertyName As String = m.Name
        Select Case sPropertyName

            Case "ID"
                Return "PackrunProductRateID"
            Case "PackrunId"
                Return "PackrunID"
            Case "PaymentRunId"
                Return "PaymentRunID"
            Case "ProductId"
                Return "ProductID"
            Case "Rate"
                Return "Rate"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" & sPropertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    '   Overridden Properties
    '-----------------------------------------------------------------------------------------------------------------------

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Goes through UniqueDescription, so turning this object into text can load all three
        ' parent records from the database.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Joins the three parents' own descriptions with comma separators; parent texts P, R
            ' and X give "P, R, X". Each parent access below can open a record and throws
            ' ApplicationException when that fails, so reading this property can throw.
            Dim myText As New StringBuilder

            If myText.Length > 0 Then myText.Append(", ")
            myText.Append(Me.Packrun.UniqueDescription)

            If myText.Length > 0 Then myText.Append(", ")
            myText.Append(Me.PaymentRun.UniqueDescription)

            If myText.Length > 0 Then myText.Append(", ")
            myText.Append(Me.Product.UniqueDescription)

            Return myText.ToString()
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    ' To assist filtering on a business class field name where the primary key field identical to the class name, is called "ID"
    ' It is expected that this function will be called using the FilterArguements setter or getter directly on the business class to abstract the class name from the field name.
    '

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The same column as FieldNames.Id. ValueMember returns it too, so combo lists bind
            ' their value to the primary key.
            Return "PackrunProductRateID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunProductRateID"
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

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the value OpenRecord and DeleteRecord treat as "no record".
            ' The setter stores Nothing as DBNull, so both forms read back as 0.
            If IsDBNull(mDataRow("PackrunProductRateID")) Then
                Return 0
            Else
                Return mDataRow("PackrunProductRateID")
            End If
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow("PackrunProductRateID") = DBNull.Value
            Else
                mDataRow("PackrunProductRateID") = value
            End If
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    '   Database Columns 
    '-----------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Packrun"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "PackrunID"),
    Required(ErrorMessage:="Packrun is required"),
    UIHint("DDLPackruns"),
    RadListFilterAttribute(True, 0)>
    Public Property PackrunId() As Integer
        Get
            ' Reads the column with no DBNull check. On a row built from mDataTableInit it starts
            ' at -1, which the Packrun getter treats as a new, unsaved parent.
            Return mDataRow("PackrunID")
        End Get
        Set(ByVal nData As Integer)
            mDataRow("PackrunID") = nData
        End Set
    End Property

    ''' <summary>
    ''' Loads the parent Packrun lazily. The first call creates it with this object's system
    ''' arguments and transaction and calls AddNew; each later call compares the cached object's ID
    ''' with PackrunId. If PackrunId moved from 4 to 7, the cached ID 4 differs, so OpenRecord(7)
    ''' reloads it, while -1 gives a blank new Packrun instead.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If

            With _packrun
                ' Ensure we have what we need
                '
                If Not (CInt(.ID) = PackrunId) Then
                    If (PackrunId = -1) Then
                        ' Changed to add code here to reduce property call sizes
                        '   Note: This is a new record
                        '
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(PackrunId)
                        If Not myResult.Result = IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access tries the
                            ' load again and does not return a half-loaded object. The With block
                            ' holds its own reference, so ClassNameAsWords in the message still
                            ' reads from that object after the field is cleared.
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            ' Set up Instance
            Return _packrun
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Payment Run"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "PaymentRunID"),
    Required(ErrorMessage:="Payment Run is required"),
    UIHint("DDLPaymentRuns"),
    RadListFilterAttribute(True, 0)>
    Public Property PaymentRunId() As Integer
        Get
            ' Unlike PackrunID and ProductID, this column defaults to 0 in mDataTableInit, not -1.
            Return mDataRow("PaymentRunID")
        End Get
        Set(ByVal nData As Integer)
            mDataRow("PaymentRunID") = nData
        End Set
    End Property

    ''' <summary>
    ''' Lazy loading as for Packrun. It creates the object and calls AddNew on first use, calls
    ''' AddNew again when PaymentRunId is -1, and otherwise calls OpenRecord whenever the cached ID
    ''' differs. On a failed open it clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PaymentRun() As PaymentRun
        Get
            If _paymentRun Is Nothing Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If

            With _paymentRun
                ' Ensure we have what we need
                '
                If Not (CInt(.ID) = PaymentRunId) Then
                    If (PaymentRunId = -1) Then
                        ' Changed to add code here to reduce property call sizes
                        '   Note: This is a new record
                        '
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(PaymentRunId)
                        If Not myResult.Result = IMethodResult.MethodResultStatus.Success Then
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            ' Set up Instance
            Return _paymentRun
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Product"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "ProductID"),
    Required(ErrorMessage:="Product is required"),
    UIHint("DDLProducts"),
    RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow("ProductID")
        End Get
        Set(ByVal nData As Integer)
            mDataRow("ProductID") = nData
        End Set
    End Property

    ''' <summary>
    ''' Lazy loading as for Packrun, keyed on ProductId. A value of -1, the column default, gives a
    ''' blank new Product, and any other differing key reopens the cached object.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product
                ' Ensure we have what we need
                '
                If Not (CInt(.ID) = ProductId) Then
                    If (ProductId = -1) Then
                        ' Changed to add code here to reduce property call sizes
                        '   Note: This is a new record
                        '
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(ProductId)
                        If Not myResult.Result = IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            ' Set up Instance
            Return _product
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Rate"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "Rate"),
    StringLength(12),
    Required(ErrorMessage:="Rate is required")>
    Public Property Rate() As Decimal
        Get
            ' ValidateRecord treats a rate of exactly 0 as "not specified". On save the value is
            ' sent as a DbType.Decimal parameter.
            Return mDataRow("Rate")
        End Get
        Set(ByVal nData As Decimal)
            mDataRow("Rate") = nData
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Returns the raw column value. Rows from mDataTableInit default to EmptyDateValue,
            ' which this class uses to mean "not deleted".
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing, the Date default, is turned into EmptyDateValue before the comparison. So
            ' assigning Nothing or EmptyDateValue clears RecordIsDeleted, and any other date sets
            ' it. ReActivateRecord relies on this to undelete a record.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = Not (value = EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull creation time reads as Nothing, the minimum Date, so the cast below never
            ' sees DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    '-----------------------------------------------------------------------------------------------------------------------
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[PackrunProductRate]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, so IsTimeStampCurrent and the update parameter get a null
            ' array for a row that has no timestamp yet.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            ' SaveRecord replaces whatever is stored here with the timestamp the database returns
            ' after each successful write.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub AddNew()
        ' Resets the object for a new record. mbIsNew makes the next save an INSERT, OldId 0
        ' clears the key that updates and timestamp checks use, and the new row comes from
        ' CreateDataRow. CreatedDateTime is filled only in memory, because the INSERT text does
        ' not write that column.
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy. All other columns are kept, the key
        ' becomes 0 and mbIsNew is set, so the next SaveRecord inserts a new row. The copied
        ' timestamp is never sent, because on insert the timestamp parameter is output only.
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        mDataRow("PackrunProductRateID") = 0
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------


    '-----------------------------------------------------------------------------------------------------------------------
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' Helper function to determine if a single field row value exists in the database
    '
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value becomes a key filter, so 42 checks
        ' for PackrunProductRateID = 42, and ClearFilterParameters runs first so the filter holds
        ' only that key.
        If IsDBNull(value) Then Return False

        Dim myArgs As FilterArguments
        myArgs = New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return RecordExists(myArgs)

    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A throwaway instance supplies a blank row from its own table. That row and the full
        ' field list go to the base InitDataRow overload.
        Dim dataObject As New PackrunProductRate(mSysArgs, mDbTransaction)
        Dim dtNewRow As DataRow
        dtNewRow = dataObject.mDataTable.NewRow()

        InitDataRow(dataRow, dtNewRow, FieldNames.ToArray())

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------

    ' Specialisation of FetchId for classes whose primary key is a string.
    ' Useful for where the code is not present then kind of dropdown becomes incorrectly populated
    '
    ' Warning Check to see if a record already exists by alternate key, report exists as a validation of SaveRecord
    '
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Hands the lookup to the base generic method with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    '-----------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function GetFieldNames() As String()
        ' Returns every stored column, key first, in FieldNames.ToArray order.
        Return FieldNames.ToArray()
    End Function


    '-----------------------------------------------------------------------------------------------------------------------

    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is also 0 in Visual Basic, so both a missing key and a zero key fail
        ' here without touching the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        '   Create the argument class and check for existence of our record in the process
        Dim myArgs As New FilterArguments
        ' ClearFilterParameters runs first, so the open rests on the key filter alone.
        With myArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(myArgs)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the three foreign keys, the same combination that ValidateRecordUsingDatabase and
    ''' FetchListTestUnique treat as unique.
    ''' </summary>
    Public Function OpenRecordByPackrunIdPaymentRunIdProductId(ByVal packrunId As Integer, ByVal paymentRunId As Integer, ByVal productId As Integer) As IMethodResult
        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .PackrunId = packrunId
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return OpenRecordByFilterArguments(myArgs)

    End Function
    ''' <summary>
    ''' Uses the same three-key filter as the method above, but only answers whether a row exists
    ''' and does not load it.
    ''' </summary>
    Public Function RecordExistsForPackrunIdPaymentRunIdProductId(ByVal packrunId As Integer, ByVal paymentRunId As Integer, ByVal productId As Integer) As Boolean

        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .PackrunId = packrunId
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return RecordExists(myArgs)

    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row. The Add or Update action is taken from mbIsNew at the start and
    ''' reused for the audit and the broadcast, so it reflects the state before the save.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult
        Dim enZalbeRexAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        myResult = New MethodResult()

        If mbIsNew Then
            enZalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            enZalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Winforms and Web clients hand the save to DalvaVanProvider. Only other client types run
        ' the validation and SQL below in this class.
        Select Case mSysArgs.ClientType
            ' The provider fills ErrorMessage through the ByRef argument. A broadcast follows only
            ' when the provider succeeds and broadCastEvents is set.
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                myResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    ' Hack for AppAssets
                    If broadCastEvents Then
                        Broadcast(enZalbeRexAction, ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return myResult

            Case Else

                Dim vErrors As List(Of IValidateRecordResult)
                Dim myCmd As DbCommand

                ' Cleared at the start, so a caller sees True only when this attempt's UPDATE
                ' matched no row.
                ReOpenRequired = False

                ' Field checks run first, then the database checks add to the same list. Any error
                ' returns the whole list together and nothing is written.
                vErrors = ValidateRecord()
                ValidateRecordUsingDatabase(vErrors)

                If vErrors.Count > 0 Then
                    Return New MethodResult(vErrors)
                End If

                ' No need to go to database as data not changed
                '
                If Not HasChanges Then
                    ' Validation has already run for an unchanged record, so a stale timestamp or
                    ' a duplicate is still reported even when no SQL is sent.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew picks INSERT or UPDATE and also sets the timestamp parameter's
                    ' direction, so both choices follow the same flag.
                    myCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows means the UPDATE's WHERE found no row with this key and timestamp,
                    ' for example when another save changed the timestamp after the check above.
                    ' ReOpenRequired tells the caller to reload the record.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
                        ' Record not found
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)
                    Else
                        ' Only an insert reads ReturnId into the key; on an update ReturnId just
                        ' echoes @WhereId. A SCOPE_IDENTITY of 105 becomes ID 105.
                        If mbIsNew Then mDataRow("PackrunProductRateID") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
                        ' The literal is never empty, so the new timestamp is always copied back.
                        ' Without it the next update would send the old value and match no row.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")

                        ' The audit and the broadcast below both use the action chosen at the top
                        ' of the method.
                        SaveRecordAudit(enZalbeRexAction)

                        mDataRow.AcceptChanges()

                        ' Hack for AppAssets
                        If broadCastEvents Then
                            Broadcast(enZalbeRexAction, ID)
                        End If

                        ' Preserve the ID in OldId
                        OldId = ID
                        ' OldId must follow the saved key, because CreateUpdateDbCommand and
                        ' IsTimeStampCurrent find the row by OldId. After an insert of ID 105, the
                        ' next save updates WHERE PackrunProductRateID = 105, and clearing mbIsNew
                        ' makes that next save an UPDATE.
                        mbIsNew = False
                        myResult.Result = IMethodResult.MethodResultStatus.Success
                    End If

                Catch ex As Exception
                    ' Any exception becomes a failed result that wraps it, so the caller gets a
                    ' result and not a thrown error.
                    myResult = New MethodResult("Error Saving Packrun Product Rate", ex)
                End Try

                Return myResult
        End Select

    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Delegated clients pass the whole change to the provider.
    ''' Otherwise each checked ID with no matching record gets a new record saved without
    ''' broadcasts, and each unchecked ID that exists is deleted. The first failing save or delete
    ''' returns at once, and earlier items in the loops are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim myFilterArgs As FilterArguments
        Dim myResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                Dim savedata As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, savedata.ErrorMessage) Then
                    savedata.Result = IMethodResult.MethodResultStatus.Success
                Else
                    savedata.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return savedata
            Case Else
                Dim nPackrunID As Integer

                nPackrunID = parentId

                myFilterArgs = New FilterArguments

                ' Each checked value is converted to Integer by the For Each, so a value that
                ' cannot convert throws.
                For Each nValue As Integer In checkedValues
                    With myFilterArgs
                        ' The filter is reset on each pass, so only this value's key condition
                        ' applies. Id("=") sets an equality test on the primary key.
                        .ClearFilterParameters()
                        .Id("=") = nValue
                    End With

                    If Not RecordExists(myFilterArgs) Then
                        ' Need to add a new record
                        AddNew()

                        ' False turns off the add broadcast for each item saved here.
                        myResult = SaveRecord(False)
                        If Not (myResult.Result = IMethodResult.MethodResultStatus.Success) Then
                            Return myResult
                        End If
                    End If

                Next

                For Each nValue As Integer In unCheckedValues
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = nValue
                    End With

                    If RecordExists(myFilterArgs) Then
                        ' Delete records
                        EnforceDelete = True
                        ' EnforceDelete was set just before this call and stays True on this
                        ' object after the loop, so it also affects later DeleteRecord and
                        ' GetDeleteFilterArguments calls. Broadcasts are off and warnings are
                        ' ignored for these deletes.
                        myResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                        If Not (myResult.Result = IMethodResult.MethodResultStatus.Success) Then
                            Return myResult
                        End If
                    End If

                Next

                myFilterArgs = Nothing

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function


    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    '-----------------------------------------------------------------------------------------------------------------------

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myCmd As DbCommand

        ' The caller's bIsInsert only sets the timestamp parameter direction, while the INSERT or
        ' UPDATE choice reads mbIsNew. The two must agree, as they do when SaveRecord passes
        ' mbIsNew.
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If
        ' Adds the value parameters named in the statement text, then the timestamp and ReturnId
        ' parameters that carry results back.
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As StringBuilder

        mySql = New StringBuilder
        ' Column names come from FieldNames so they line up with the @ parameter names added in
        ' SaveRecordDbCommandCreateAddParameters. The key and CreatedDateTime are not written.
        mySql.Append("INSERT INTO [dbo].[PackrunProductRate](")
        mySql.Append(FieldNames.PackrunId)
        mySql.Append(", ").Append(FieldNames.PaymentRunId)
        mySql.Append(", ").Append(FieldNames.ProductId)
        mySql.Append(", ").Append(FieldNames.Rate)
        mySql.Append(", ").Append(FieldNames.DeletedDate)
        mySql.Append(") VALUES(")
        mySql.Append(" @PackrunID")
        mySql.Append(", @PaymentRunID")
        mySql.Append(", @ProductID")
        mySql.Append(", @Rate")
        mySql.Append(", @DeletedDate")
        ' The trailing SELECT runs in the same batch. It reads SCOPE_IDENTITY() into @ReturnId and
        ' the new row's ConcurTimeStamp into the output parameter, and SaveRecord then copies both
        ' into mDataRow.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunProductRate] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As StringBuilder
        Dim myCmd As DbCommand

        mySql = New StringBuilder
        mySql.Append("UPDATE [dbo].[PackrunProductRate] SET ")
        ' The SET clause comes from the base SaveRecordUpdateSQLGet.
        mySql.Append(SaveRecordUpdateSQLGet)
        ' The timestamp in the WHERE clause is the optimistic concurrency check. If another user
        ' saved first, no row matches, ExecuteNonQuery returns 0 and SaveRecord returns
        ' RecordNotFound. The follow-up SELECT returns the new timestamp for the next save.
        mySql.Append(" WHERE PackrunProductRateID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunProductRate] WHERE PackrunProductRateID=@WhereId")

        myCmd = myDb.GetSqlStringCommand(mySql.ToString)
        ' @WhereId takes OldId, not the ID column, so the row is found by the key that SaveRecord
        ' or the RecordData setter last stored in OldId.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Each value goes in as a typed input parameter. DeletedDate is always sent, so an active
        ' row stores EmptyDateValue and not NULL.
        myDb.AddInParameter(myDbCommand, "PackrunID", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, PaymentRunId)
        myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added directly on a SqlCommand, so this cast throws
        ' InvalidCastException for any other provider's command.
        With CType(myDbCommand, SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                ' An insert has no timestamp yet, so the parameter is output only. An update sends
                ' the current value for the WHERE check and receives the new one back.
                If bIsInsert Then
                    .Direction = ParameterDirection.Output
                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp
                End If
            End With
        End With
        ' ReturnId receives the new key after an insert and the unchanged key after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only the in-memory values: each of the three keys must be non-zero, and the rate
        ' must be non-zero. Each failure adds one result that names its column, so every problem
        ' comes back at once.
        Dim errors As New List(Of IValidateRecordResult)

        If Me.PackrunId = 0 Then
            errors.Add(New ValidateRecordResult("PackrunID", "Packrun must be specified."))
        End If

        If Me.PaymentRunId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
        End If

        If Me.ProductId = 0 Then
            errors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
        End If

        If Me.Rate = 0 Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim myFilterArgs As FilterArguments
        Dim value As Integer

        ' Hack for AppAssets
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            ' Skipped only for a new record with SkipDbUniquesness set; existing records are
            ' always checked. It counts other rows with the same three keys, and ID "<>" leaves
            ' out the record itself. Editing ID 9 with keys 3, 2 and 5 counts matching rows whose
            ' ID is not 9, and a count of 1 adds the duplicate error. A new record has ID 0, so
            ' every match counts.
            myFilterArgs = New FilterArguments()
            With myFilterArgs
                .PackrunId = Me.PackrunId
                .PaymentRunId = Me.PaymentRunId
                .ProductId = Me.ProductId
                .ID("<>") = Me.ID
            End With

            ' Data.CreateCommand builds the WHERE from these arguments. The constructor's default
            ' deleted-date condition is still in this filter, because ClearFilterParameters is not
            ' called here.
            Using myCmd = Data.CreateCommand(mDb, mDbTransaction, myFilterArgs, "SELECT COUNT(" & FieldNames.Id & ") AS Tally FROM " & TABLE_NAME & " ")
                ' 0 is the fallback passed to ExecuteScalar.
                value = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCmd, 0)
            End Using

            If value > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' The timestamp check runs here even when the uniqueness check was skipped.
        If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim myArgs As FilterArguments
        ' The literal is never empty, so this early return never fires and the check always
        ' queries.
        If Not "ConcurTimeStamp".Length > 0 Then Return True

        myArgs = New FilterArguments
        With myArgs
            .ClearFilterParameters()
            ' Passes OldId and the in-memory timestamp to the base overload. For a record that has
            ' never been saved, OldId is 0.
            .ID = OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(myArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As IMethodResult
        ' value.Equals(0) compares against a boxed Integer, so an Integer key of 0 fails early
        ' with a message that names the key column.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.PackrunProductRateId & " has not been specified.")
        End If

        '--------------------------------------------------------------------------------------------------
        Select Case mSysArgs.ClientType
            ' Delegated clients pass ignoreWarnings and EnforceDelete to the provider and
            ' broadcast only on success. None of the code below runs for them.
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                myResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return myResult
        End Select

        '--------------------------------------------------------------------------------------------------

        ' Note: If delete children fails, delete myself and delete children are expected to broadcast delete events. Therefore there is no need for the calling app
        '       to broadcast delete event if this function call is successful.

        Try
            ' Opening first fills DeletedDate for the check below and confirms the key exists. A
            ' failed open falls through and its result is returned unchanged.
            myResult = OpenRecord(value)

            ' And binds tighter than AndAlso, so the server date is fetched only after a
            ' successful open. A DeletedDate earlier than the server's date counts as already
            ' deleted and returns Success without another delete, unless EnforceDelete forces the
            ' full path.
            If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' The record has already been deleted
                '
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If


            If myResult.Result = IMethodResult.MethodResultStatus.Success Then
                ' ignoreWarnings is passed here as True whatever the caller sent. The caller's
                ' flag only reaches DeleteChildren and the delegated path.
                myResult = DeleteRecordOK(value, True)

                If myResult.Result = IMethodResult.MethodResultStatus.Success Then
                    ' Delete all child records of this class recursively
                    '
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If myResult.Result = IMethodResult.MethodResultStatus.Success Then
                        ' A key-only filter for the delete command, so exactly this record is
                        ' targeted.
                        Dim myFilterArgs As New FilterArguments
                        With myFilterArgs
                            .ClearFilterParameters()
                            .ID = value
                        End With

                        ' Delete the record
                        '
                        Using myCmd = CreateDeleteDbCommand(myFilterArgs)
                            ' The affected-row count is not checked, because the record was opened
                            ' just above.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using

                        RecordIsDeleted = True

                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                        myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

                    End If
                End If
            End If

        Catch ex As SqlClient.SqlException
            ' SQL Server error 547 is a constraint violation, such as another table still
            ' referencing this row. It gets the shared foreign-key message instead of the raw
            ' text.
            If ex.Number = 547 Then
                myResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                myResult = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
            End If

        Catch ex As Exception
            ' Any other failure is reported with the class text and the exception message, so no
            ' exception leaves this method.
            myResult = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try

        Return myResult
    End Function


    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        '--------------------------------------------------------------------------------------------------
        Dim vResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                ' The provider fills the error and warning messages through ByRef arguments and
                ' decides Success or Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, vResult.ErrorMessage, vResult.WarningMessage, ignoreWarnings) Then
                    vResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    vResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return vResult
        End Select

        '--------------------------------------------------------------------------------------------------

        With vResult
            Dim sClassName As String = ClassNameAsWords
            ' Outside the provider, nothing in this method fills the messages, so these checks act
            ' on what the MethodResult constructor left. An error message returns Failed,
            ' ignoreWarnings returns a fresh Success, a warning returns Failed so the caller can
            ' ask the user, and otherwise the result becomes Success.
            If (Len(.ErrorMessage) > 0) Then
                Return vResult
            End If

            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If (Len(.WarningMessage) > 0) Then
                Return vResult
            End If

            .Result = IMethodResult.MethodResultStatus.Success
        End With

        Return vResult

    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base method receives a fresh instance, built from this object's system arguments, to
        ' do the per-ID work.
        Return MyBase.DeleteRecordsByIds(New PackrunProductRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myArgs As New FilterArguments
        ' A new FilterArguments with no key conditions set here. Events are not broadcast and
        ' warnings are not ignored.
        Return Me.DeleteRecordsByFilterArguments(myArgs, False, False)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            ' This class defines no child tables, so the method always reports Success. The Catch
            ' only guards the result construction.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim arg As New FilterArguments
        ' With EnforceDelete set, the arguments are cleared, so the default deleted-date condition
        ' added by the constructor no longer limits which rows a delete reaches. Otherwise that
        ' default stays in place.
        If EnforceDelete Then
            arg.ClearFilterParameters()
        End If
        Return arg
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every rate row for one packrun within the scope from GetDeleteFilterArguments.
        ' The PaymentRun and Product variants below work the same way with their own key.
        Dim myArgs As FilterArguments
        myArgs = GetDeleteFilterArguments()
        myArgs.PackrunId = value
        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myArgs As FilterArguments
        myArgs = GetDeleteFilterArguments()
        myArgs.PaymentRunId = value
        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myArgs As FilterArguments
        myArgs = GetDeleteFilterArguments()
        myArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    ' Reverses the delete process for one record.
    '
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so reactivation always goes ahead.
        If Not "DeletedDate".Length > 0 Then Exit Sub

        ' A separate instance does the work, so this object's own row and state are left as they
        ' were.
        Dim myBusinessObject As New PackrunProductRate(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult
        Dim originalDeletedDate As Date

        myResult = myBusinessObject.OpenRecord(value)
        If Not myResult.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ' The cutoff handed to ReActivateChildRecords is one minute before the stored deletion
        ' time, so a record deleted at 10:30 passes 10:29. Setting DeletedDate to EmptyDateValue
        ' also clears RecordIsDeleted through the property setter.
        originalDeletedDate = myBusinessObject.DeletedDate.AddMinutes(-1)
        myBusinessObject.DeletedDate = EmptyDateValue

        ' A failed open or save throws ApplicationException with the result's message instead of
        ' returning a result.
        myResult = myBusinessObject.SaveRecord()
        If Not myResult.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
        Exit Sub
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' This class does not support Child records

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------
    Public Function PackrunProductRates() As IQueryable(Of PackrunProductRate)
        ' Loads every row matching a new default filter into memory. The IQueryable wraps an
        ' array, so any further LINQ operators run in memory and not as SQL.
        Return PackrunProductRates(New BusinessObjects.PackrunProductRate.FilterArguments)
    End Function

    Private Function PackrunProductRates(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunProductRate)
        Dim myDataTable As DataTable
        Dim entity As PackrunProductRate
        Dim myList As New List(Of PackrunProductRate)

        ' Selects every stored column so OpenRecordByDataRow can fill each new instance. No ORDER
        ' BY is applied, so row order is whatever the database returns.
        Dim mySelect As String = "SELECT  PackrunProductRateID, PackrunID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim myOrderBy As String = String.Empty

        ' Warning: Data.CreateCommand uses a concatenation function to abstract the command type
        '
        Using myCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myOrderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

        For Each row As DataRow In myDataTable.Rows
            ' Each row gets its own instance that shares this object's system arguments and
            ' transaction.
            entity = New PackrunProductRate(mSysArgs, mDbTransaction)
            entity.OpenRecordByDataRow(row)
            myList.Add(entity)
        Next

        Return myList.ToArray.AsQueryable
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim myDataTable As DataTable
        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLParams As String
        Dim sql As String

        ' Delegated clients get the provider's table. Other clients must leave
        ' OptionalStringArgument empty, or a SystemException is thrown.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                myDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case "" ' ===== DEFAULT
                        sSQL = LIST_SQL
                        sSQLOrderBy = LIST_SQL_ORDER_BY
                        sSQLParams = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters, and CreateCommand combines
                ' it with the select, the order and the parameters.
                sql = Data.CreateWhereFromArrayList(filterArgs)
                Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sql, sSQLOrderBy, sSQLParams)
                    myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select

        Return myDataTable
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLParams As String
        Dim sWhere As String

        ' Returns pairs of key and packrun grader code sorted by grader code. Only an empty
        ' OptionalStringArgument is supported, and the base overload runs the query.
        Select Case filterArgs.OptionalStringArgument
            Case "" ' ===== DEFAULT
                sSQLParams = ""
                sSQLOrderBy = ""
                sSQL = "SELECT  [dbo].[PackrunProductRate].PackrunProductRateID As [ID], [dbo].[Packrun].GraderCode AS [Packrun] FROM [dbo].[PackrunProductRate] " &
                " LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunProductRate].PackrunID = [dbo].[Packrun].PackrunId"
                sSQLOrderBy = " ORDER BY dbo.Packrun.GraderCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSQL, sWhere, sSQLOrderBy, sSQLParams)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Tests the same three keys that ValidateRecordUsingDatabase checks, but against rows
        ' already in the given table. GetMappedFieldNames first turns them into that table's
        ' column names.
        Dim myFields() As String = {FieldNames.PackrunId, FieldNames.PaymentRunId, FieldNames.ProductId}

        myFields = GetMappedFieldNames(myFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, myFields)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    ' Generic function to retrieve full lists and alternate form lists using filter length based on alternative form
    ' 
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectSql As String
        Dim postWhere As String
        Dim sWhere As String

        ' A Nothing filter is replaced with new arguments, which still bring the default
        ' deleted-date condition.
        If filterArgs Is Nothing Then filterArgs = New PackrunProductRate.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case "" ' ===== DEFAULT
                ' Unlike LIST_SQL, these INNER JOINs drop any rate row whose packrun, payment run
                ' or product row is missing. Parent keys are returned next to their display
                ' columns.
                selectSql = "SELECT [dbo].[PackrunProductRate].PackrunProductRateID AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].GraderCode AS [Packrun], [dbo].[PaymentRun].PaymentRunID, [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PackrunProductRate].Rate AS [Rate], [dbo].[PackrunProductRate].DeletedDate AS [Deleted Date], [dbo].[PackrunProductRate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunProductRate] " _
                & " INNER JOIN dbo.[Packrun] ON [dbo].[PackrunProductRate].[PackrunID] = dbo.[Packrun].[PackrunId] INNER JOIN dbo.[PaymentRun] ON [dbo].[PackrunProductRate].[PaymentRunID] = dbo.[PaymentRun].[PaymentRunID] INNER JOIN dbo.[Product] ON [dbo].[PackrunProductRate].[ProductID] = dbo.[Product].[ProductId]"
                postWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql comes from the caller; the one-argument overload passes an empty string, so
        ' no order is added there.
        Return Me.FetchList(filterArgs, selectSql, sWhere, orderBySql, postWhere)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim datSet As DataSet
        ' Only delegated clients can fetch data sets. No named fetch is defined for other clients,
        ' so every fetchName throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                datSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name)
                End Select
        End Select

        Return datSet
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Delegated clients forward the call. Other clients always get False, with errmsg naming
        ' the unsupported method, because no operation is defined here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Same pattern as the string overload: the provider handles delegated clients, and every
        ' other client gets False with errMsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackrunProductRates() As List(Of PackrunProductRate)
        ' Passes Nothing as the filter, unlike PackrunProductRates, which passes a new
        ' FilterArguments.
        Return ListAsPackrunProductRates(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as PackrunProductRates, but it returns a List instead of an
    ''' IQueryable.
    ''' </summary>
    Private Function ListAsPackrunProductRates(ByVal filterArgs As IFilterArguments) As List(Of PackrunProductRate)
        Dim myDataTable As DataTable
        Dim entity As PackrunProductRate
        Dim myList As New List(Of PackrunProductRate)

        Dim mySelect As String = "SELECT  PackrunProductRateID, PackrunID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim myOrderBy As String = String.Empty

        ' Warning: Data.CreateCommand uses a concatenation function to abstract the command type
        '
        Using myCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myOrderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

        For Each row As DataRow In myDataTable.Rows
            entity = New PackrunProductRate(mSysArgs, mDbTransaction)
            entity.OpenRecordByDataRow(row)
            myList.Add(entity)
        Next

        Return myList
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Public Function PackrunProductRatesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            ' DeletedDate(">=") keeps rows whose deleted date is on or after the given date,
            ' together with the packrun equality. The ByPaymentRunId and ByProductId groups below
            ' follow this pattern and differ only in the key they filter.
            .DeletedDate(">=") = deletedDate
            .PackrunId = value
        End With
        Return PackrunProductRates(myFilterArgs)
    End Function
    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            ' Same packrun and deleted-date filter, handed to ListAsDataTable, so delegated
            ' clients still go through the provider.
            .DeletedDate(">=") = deletedDate
            .PackrunId = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function
    Public Function ListAsPackrunProductRatesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId = value
        End With
        Return ListAsPackrunProductRates(myFilterArgs)
    End Function
    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            ' Same filter for the combo list, which returns key and grader code pairs.
            .DeletedDate(">=") = deletedDate
            .PackrunId = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function PackrunProductRatesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With
        Return PackrunProductRates(myFilterArgs)
    End Function
    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function
    Public Function ListAsPackrunProductRatesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With
        Return ListAsPackrunProductRates(myFilterArgs)
    End Function
    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function PackrunProductRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return PackrunProductRates(myFilterArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function
    Public Function ListAsPackrunProductRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return ListAsPackrunProductRates(myFilterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function PackrunProductRatesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            ' Only the deleted-date condition is set, so rows from every packrun, payment run and
            ' product are included.
            .DeletedDate(">=") = value
        End With
        Return PackrunProductRates(myFilterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(myFilterArgs)
    End Function
    Public Function ListAsPackrunProductRatesByDeletedDate(ByVal value As Date) As List(Of PackrunProductRate)
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPackrunProductRates(myFilterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(myFilterArgs)
    End Function
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            ' Counts through the base RecordCount, using the same packrun and deleted-date filter
            ' as the list methods.
            .DeletedDate(">=") = deletedDate
            .PackrunId = value
        End With
        Return RecordCount(myFilterArgs)
    End Function
    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId = value
        End With
        Return RecordCount(myFilterArgs)
    End Function
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId = value
        End With
        Return RecordCount(myFilterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim myFilterArgs As New BusinessObjects.PackrunProductRate.FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(myFilterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    ' Inner class implements properties for IValidByRule which are used for filtering data
    '
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator picks the comparison, so Id = 5 tests equality and ID("&lt;&gt;")
        ''' = 5 leaves out key 5. A getter with no filter set returns 0. Every property stores its
        ''' condition under TABLE_NAME and the column from FieldNames.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                ' An unset rate filter reads back as 0D.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set

        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads back as Nothing.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate through the base SetDateRange, in place of a
            ' single comparison.
            Me.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' IsTimeStampCurrent uses this binary condition to match the stored timestamp.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        '============================================================
        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the default deleted-date condition, so queries built
            ' from these arguments carry it unless ClearFilterParameters is called.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants shared by SQL text, DataRow access and filters. Id and
    ''' PackrunProductRateId name the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id = "PackrunProductRateID"
        Public Const PackrunProductRateId = "PackrunProductRateID"
        Public Const PackrunId = "PackrunID"
        Public Const PaymentRunId = "PaymentRunID"
        Public Const ProductId = "ProductID"
        Public Const Rate = "Rate"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"

        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' Returned by GetOpenRecordSelect; its column order matches ToArray.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunProductRateID, PackrunID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunProductRate]"

        Public Shared Function ToArray() As String()
            ' Key first, then the stored columns. It includes CreatedDateTime and ConcurTimeStamp,
            ' which the INSERT does not write.
            Dim fieldNames() As String = {PackrunProductRateId, PackrunId, PaymentRunId, ProductId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return fieldNames
        End Function

    End Class

    '-----------------------------------------------------------------------------------------------------------------------
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary through the base helper.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Setting the data creates a row when none exists, copies the dictionary in, and then
            ' derives state from it. OldId follows the key, a key of 0 marks the record as new,
            ' and a DeletedDate other than EmptyDateValue marks it as deleted. A dictionary with
            ' ID 12 gives OldId 12, so the next save is an update.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID

            ' Set IsNew and RecordIsDeleted accordingly
            mbIsNew = (CInt(mDataRow(PackrunProductRate.FieldNames.Id)) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------------------
#Region " Constructors "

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
    ''' Runs from each constructor through the base class. It sets the display name used in messages
    ''' and turns on the base class's deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    '-----------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory row schema. PackrunID and ProductID default to -1, which the
        ' Packrun and Product getters read as a new parent. PaymentRunID, the key and Rate default
        ' to 0. DeletedDate defaults to EmptyDateValue, meaning not deleted, and CreatedDateTime
        ' has no default because AddNew fills it.
        mDataTable = New DataTable()
        With mDataTable

            Dim sFieldName As String

            ' PackrunProductRateID
            '
            sFieldName = FieldNames.Id
            With .Columns.Add(sFieldName, GetType(Integer))
                ' A default key of 0 matches the "no record" value used by ID, OpenRecord and the
                ' RecordData setter.
                .DefaultValue = 0
            End With

            ' PackrunID
            '
            sFieldName = "PackrunID"
            With .Columns.Add(sFieldName, GetType(Integer))
                .DefaultValue = -1
            End With

            ' PaymentRunID
            '
            sFieldName = "PaymentRunID"
            With .Columns.Add(sFieldName, GetType(Integer))
                .DefaultValue = 0
            End With

            ' ProductID
            '
            sFieldName = "ProductID"
            With .Columns.Add(sFieldName, GetType(Integer))
                .DefaultValue = -1
            End With

            ' Rate
            '
            sFieldName = "Rate"
            With .Columns.Add(sFieldName, GetType(Decimal))
                .DefaultValue = 0
            End With

            ' DeletedDate
            '
            sFieldName = "DeletedDate"
            With .Columns.Add(sFieldName, GetType(Date))
                .DefaultValue = Constants.EmptyDateValue
            End With

            ' CreatedDateTime
            '
            sFieldName = "CreatedDateTime"
            With .Columns.Add(sFieldName, GetType(Date))
            End With

            '   Concurrency fields

            '   Timestamp
            sFieldName = "ConcurTimeStamp"
            ' Holds the concurrency timestamp as a byte array. SaveRecord fills it from the
            ' database after each write.
            With .Columns.Add(sFieldName, GetType(Byte()))
                .DefaultValue = Nothing
            End With

        End With

    End Sub

    ''' <summary>
    ''' Reads the summary view, filtered by product group and payment run and sorted by product. A
    ''' row with a null Rate gets a rate filled in locally: the default, or a positive sales-based
    ''' rate when the registry flag is on. Total is then recomputed as rate times UnitsPacked. A
    ''' default of 1.50 with 200 units gives 300, and a sales rate of 1.75 gives 350. Only the
    ''' returned table changes; nothing is written back.
    ''' </summary>
    Public Function GetProductPaymentRatesSummary(nPaymentRunID As Integer, nProductGroupID As Integer, nDefaultRate As Decimal) As DataTable
        Dim sSQL As String

        sSQL = "SELECT    Product, ProductGroupID, PaymentRunID, SupplierCode, SupplierModuleCode, PackrunCode, UnitsPacked, Rate, Total, ProductId, PackrunId FROM  vw_ProductPaymentRatesSummary"

        Dim args As New List(Of Torvovia.Interfaces.IFilterParameter)
        ' Each FilterParameter becomes one condition in the WHERE text that
        ' CreateWhereFromArrayList builds.
        args.Add(New Torvovia.Core.FilterParameter("ProductGroupID", DbType.Int32, nProductGroupID))
        args.Add(New Torvovia.Core.FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))

        Dim sWhere As String = Data.CreateWhereFromArrayList(args)

        Try
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sSQL, sWhere, " Order By Product ")
                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)

                For Each row As DataRow In dt.Rows
                    If IsDBNull(row.Item("Rate")) Then
                        Dim nRate As Decimal
                        Dim nRowRate As Decimal = nDefaultRate

                        ' A sales-based rate of 0 or less keeps the default. So when
                        ' CalculateProductRateFromSales returns its 0 fallback, the default stays
                        ' in place.
                        If Registry.AppReg(mSysArgs).CalulatePaymentRateOnSales Then
                            nRate = Me.CalculateProductRateFromSales(CInt(row.Item("ProductID")), nPaymentRunID)
                            If nRate > 0 Then
                                nRowRate = nRate
                            End If
                        End If
                        row.Item("Rate") = nRowRate
                        ' CDec throws if UnitsPacked is DBNull on a row whose Rate was null.
                        row.Item("Total") = nRowRate * CDec(row.Item("UnitsPacked"))
                    End If
                Next

                Return dt
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fills rates the same way as the summary method, but reads the detail view. It filters on the
    ''' payment run only and also returns an InternalSaleQuantity column.
    ''' </summary>
    Public Function GetProductPaymentRates(nPaymentRunID As Integer, nProductGroupID As Integer, nDefaultRate As Decimal) As DataTable
        Dim sSQL As String

        sSQL = "SELECT    Product, ProductGroupID, PaymentRunID, SupplierCode, SupplierModuleCode, PackrunCode, UnitsPacked, Rate, Total, ProductId, PackrunId, InternalSaleQuantity FROM  vw_ProductPaymentRates"

        Dim args As New List(Of Torvovia.Interfaces.IFilterParameter)
        args.Add(New Torvovia.Core.FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))

        Dim sWhere As String = Data.CreateWhereFromArrayList(args)

        Try
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sSQL, sWhere, " Order By Product ")
                ' This query's timeout is raised to 60 seconds, and the cast requires a
                ' SqlCommand.
                CType(myCmd, SqlClient.SqlCommand).CommandTimeout = 60

                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)

                For Each row As DataRow In dt.Rows
                    If IsDBNull(row.Item("Rate")) Then
                        Dim nRate As Decimal
                        Dim nRowRate As Decimal = nDefaultRate

                        If Registry.AppReg(mSysArgs).CalulatePaymentRateOnSales Then
                            nRate = Me.CalculateProductRateFromSales(CInt(row.Item("ProductID")), nPaymentRunID)
                            If nRate > 0 Then
                                nRowRate = nRate
                            End If

                        End If
                        row.Item("Rate") = nRowRate
                        row.Item("Total") = nRowRate * CDec(row.Item("UnitsPacked"))
                    End If
                Next
                Return dt
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Reads one calculated rate for a product in a payment run. ISNULL turns a null rate into 0,
    ''' and 0 is also the fallback given to ExecuteScalar, so callers treat 0 as "no sales rate".
    ''' The two methods above call it once for each row with a null rate.
    ''' </summary>
    Public Function CalculateProductRateFromSales(ByVal nProductID As Integer, ByVal nPaymentRunID As Integer) As Decimal
        Dim sSQL As String

        sSQL = "Select isnull(ProductRate,0) From vw_CalculatedProductRatesInPayRun"

        Dim args As New List(Of Torvovia.Interfaces.IFilterParameter)
        args.Add(New Torvovia.Core.FilterParameter("ProductID", DbType.Int32, nProductID))
        args.Add(New Torvovia.Core.FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))

        Dim sWhere As String = Data.CreateWhereFromArrayList(args)

        Try
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sSQL, sWhere, "")
                Return Data.ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, myCmd, 0)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    '-----------------------------------------------------------------------------------------------------------------------


End Class
