' Business object for one row that links a payment pool to a product size. The row's values live
' in a single DataRow, mDataRow, whose columns and defaults are declared in mDataTableInit. For
' WinCommFoundationClient and Web clients, reads, saves and deletes are handed to
' mSysArgs.DalvaVanProvider. Other client types build SQL and run it through Torvovia.Core.Data
' inside mDbTransaction. Saves check the ConcurTimeStamp captured on load, address the row through
' OldId, and refresh the id, stamp and OldId after success. The nested FilterArguments class
' supplies the column conditions for the lookups, lists and counts, and the IPaymentPoolAttribute
' members let pool code create, list and remove the links for one pool.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()> Partial Public Class PaymentPoolProductSize
    Inherits BaseBusinessClass
    Implements IPaymentPoolAttribute

#Region " Constants "
    ''' <summary>
    ''' DISPLAY_FIELDNAME holds the pool id column name. It is used as the display member, the
    ''' filter field, the insert column and parameter name, the validation field and the data column
    ''' name, so changing it renames the column in all of those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    Public Const ClassNameToText As String = "Payment Pool Product Size"
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolProductSize]"
#End Region
#Region " Class Level Variables "

    ''' <summary>
    ''' Cached related records used by the PaymentPool and ProductSize getters. Each is reloaded
    ''' only when the row's foreign key no longer equals the cached record's ID.
    ''' </summary>
    Private _paymentPool As PaymentPool
    Private _productSize As ProductSize
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LIST_SQL is the local query for ListAsDataTable. It has no join, so the column named
    ''' [Payment Pool] holds the numeric pool id, not a description. LIST_SQL_ORDER_BY is passed
    ''' separately so the generated WHERE clause can sit between the two.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolProductSizeId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolProductSize]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"
#End Region

#Region " BelviRel Framework Implementations / Overrides "

    ''' <summary>
    ''' Gives base-class code this table's own FilterArguments, whose constructor already registers
    ''' the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PaymentPoolProductSize.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name. For example, ID maps to
    ''' "PaymentPoolProductSizeId", and PaymentPoolId matches the DISPLAY_FIELDNAME case and comes
    ''' back unchanged. Any name not listed, such as PaymentPool or ProductSize, reaches Case Else
    ''' and throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PaymentPoolProductSizeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is just the pool id, so a link row for pool 12 describes itself as "12". ToString
    ''' returns the same text.
    ''' </summary>
    Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New Text.StringBuilder(100)

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PaymentPoolId.ToString())

            Return sb.ToString()
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column. DisplayMember names the
    ''' pool id column, so bound lists show pool ids, not descriptions.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentPoolProductSizeId"
        End Get
    End Property

    Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentPoolProductSizeId"
        End Get
    End Property

    Overrides ReadOnly Property DisplayMember As String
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

    ''' <summary>
    ''' A DBNull key reads as 0. Zero is also the column default and the value that OpenRecord
    ''' rejects, that Clone writes and that RecordData treats as unsaved. The setter turns Nothing
    ''' or DBNull back into DBNull.
    ''' </summary>
    Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PaymentPoolProductSizeId")) Then
                Return 0
            Else
                Return mDataRow("PaymentPoolProductSizeId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentPoolProductSizeId") = DBNull.Value
            Else
                mDataRow("PaymentPoolProductSizeId") = value
            End If
        End Set
    End Property
#End Region

#Region " Properties "
    ''' <summary>
    ''' Reads the row directly with no DBNull check. A new row holds the column default of -1 until
    ''' this is set, and ValidateRecord rejects both -1 and 0.
    ''' </summary>
    Public Property PaymentPoolId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the pool named by PaymentPoolId, loading it only when needed. For example, if the
    ''' cache already holds pool 5 and PaymentPoolId is 5, nothing is queried. If PaymentPoolId is
    ''' now 7, OpenRecord(7) reloads the cache. If it is -1, the cache is reset with AddNew.
    ''' </summary>
    Public ReadOnly Property PaymentPool As PaymentPool
        Get

            ' On first access the pool object is created with this object's system arguments and
            ' transaction, and AddNew is called on it so the ID comparison below has a record to
            ' compare against.
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()

            End If

            With _paymentPool
                If CInt(.ID) = PaymentPoolId Then
                    ' most recently sought for record;
                Else
                    ' -1 is the unset default from mDataTableInit, so no query is made for it.
                    If PaymentPoolId = -1 Then
                        .AddNew() ' switches off existing data, creates a new primary key, set foreign keys
                    Else
                        ' A failed open clears the cache before throwing, so the next access
                        ' starts with a fresh instance. The With block still holds the old
                        ' reference, so the message can still read ClassNameAsWords.
                        Dim t As IMethodResult = .OpenRecord(PaymentPoolId)
                        If t.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & t.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property


    ''' <summary>
    ''' Same row-backed pattern as PaymentPoolId, with a default of -1. The attributes describe the
    ''' field for the UI (a drop-down template and a required-field message). Save-time validation
    ''' comes from ValidateRecord, which rejects 0 and -1.
    ''' </summary>
    <DisplayName("Product Size")>
    <RadPropertyKey("[dbo].[PaymentPoolProductSize]", "ProductSizeId")>
    <Required(ErrorMessage:="Product Size is required")>
    <UIHint("DDLProductSizes")>
    <RadListFilter(True)>
    Public Property ProductSizeId As Integer
        Get
            Return mDataRow("ProductSizeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductSizeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the PaymentPool getter, with the same cache, -1 handling and failure rule, keyed on
    ''' ProductSizeId. GetAttributeCodes reads this on each listed row, so every row triggers its
    ''' own ProductSize load.
    ''' </summary>
    Public ReadOnly Property ProductSize As ProductSize
        Get

            If _productSize Is Nothing Then
                _productSize = New ProductSize(mSysArgs, mDbTransaction)
                _productSize.AddNew()

            End If

            With _productSize
                If CInt(.ID) = ProductSizeId Then
                    ' most recently sought for record;
                Else
                    If ProductSizeId = -1 Then
                        .AddNew() ' switches off existing data, creates a new primary key, set foreign keys
                    Else
                        Dim t As IMethodResult = .OpenRecord(ProductSizeId)
                        If t.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productSize = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & t.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productSize
        End Get
    End Property

    ''' <summary>
    ''' Soft-delete marker. Constants.EmptyDateValue means the row is live, and any other date means
    ''' it is deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentPoolProductSize]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)

            ' Nothing for a DateTime is its default value, so clearing the date stores
            ' Constants.EmptyDateValue rather than DateTime.MinValue.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If

            ' Keeps RecordIsDeleted in step with the stored date. ReActivateRecord relies on this
            ' when it writes EmptyDateValue back.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)

            mDataRow("DeletedDate") = value

        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentPoolProductSize]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' A DBNull creation time reads as Nothing, which is DateTime's default value. The
            ' column has no default of its own, and AddNew fills it from the local clock.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentPoolProductSize]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing when the column is DBNull. The value is sent as the update's
            ' expected stamp and is replaced by the stamp read back after each successful save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " AddNew "
    ''' <summary>
    ''' Replaces the row instead of clearing it, so any loaded data is dropped. OldId of 0 and
    ''' mbIsNew of True make the next save an insert. CreatedDateTime is set here from the local
    ''' clock but is not among the columns the insert sends.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and marks the object new, so the next
    ''' save inserts a copy under a new identity. The copied stamp is ignored by the insert, which
    ''' treats the stamp parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("PaymentPoolProductSizeId") = 0
    End Sub

#End Region

#Region " Record Exists "
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value goes through CInt, so "7" looks up id
    ''' 7, and a non-numeric value throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim bPaymentPoolProductSizeIdFilterArguments As New FilterArguments()

        With bPaymentPoolProductSizeIdFilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(bPaymentPoolProductSizeIdFilterArguments)
    End Function
#End Region

#Region " Row / Null Initialisation "

    ''' <summary>
    ''' Builds a throwaway instance only to take a NewRow from its table, which carries the defaults
    ''' from mDataTableInit. That row and the six field names are then passed to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim oDr As DataRow = New PaymentPoolProductSize(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, oDr, FieldNames.ToArray())
    End Sub


#End Region

#Region " Lookups & Code to ID And Vice Versa "
    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region

#Region " OpenRecord / FetchWithLock / OpenRecordHasData "
    ''' <summary>
    ''' Returns the six columns of FieldNames.ToArray, the same columns GetOpenRecordSelect reads.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PaymentPoolProductSize.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' A zero id fails before any query runs. Otherwise the filter is cleared first, so the lookup
    ''' uses only the key condition set after it, and the base class loads the matching row into
    ''' this instance.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If value = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Dim filterArguments As New FilterArguments()

        With filterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " Save "

    Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The Add or Update action is fixed from mbIsNew before any work is done, because mbIsNew is
    ''' reset to False after a successful insert and the audit and broadcast must still report Add.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim bMethodResult As IMethodResult = New MethodResult()

        Dim objectEventAction As IObjectEvents.zalbeRexAction
        If ((mbIsNew)) Then
            objectEventAction = IObjectEvents.zalbeRexAction.Add
        Else
            objectEventAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' WCF and Web clients never touch the database from here. The remote data
            ' provider does the work, and events are broadcast only when it succeeds. All
            ' other client types validate and save directly.
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' No local validation, timestamp check or HasChanges check runs on this path. The
                ' result is ProviderFailure whenever the provider returns False, and events are
                ' raised only on success.
                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objectEventAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return result
            Case Else

                ' ReOpenRequired is reset at the start of each local save and set again only when
                ' the statement reports no affected rows.
                Me.ReOpenRequired = False
                ' Field checks run first, then ValidateRecordUsingDatabase appends a timestamp
                ' error if the stored stamp has moved. Any error returns the whole list as the
                ' result before SQL runs.
                Dim bRecordValidateResults = ValidateRecord()

                ' Perform Child Validations
                ValidateRecordUsingDatabase(bRecordValidateResults)

                ' Cater for child business rule things
                If (bRecordValidateResults.Count > 0) Then
                    Return New MethodResult(bRecordValidateResults)
                End If

                ' With nothing changed, no SQL runs and Success is returned, leaving mbIsNew,
                ' OldId and the stamp as they were.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    Dim bDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero count is treated as a concurrency failure. The update matches only
                    ' when both the key (OldId) and the expected stamp still match the stored row,
                    ' and the caller is told to reopen.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, bDbCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    Else

                        ' Only inserts take the new identity from the ReturnId output. For
                        ' updates, ReturnId just echoes WhereId.
                        If mbIsNew Then
                            mDataRow("PaymentPoolProductSizeId") = CInt(mDb.GetParameterValue(bDbCommand, "ReturnId"))
                        End If

                        If "ConcurTimeStamp".Length > 0 Then
                            ' The stamp output now holds the row's new stamp. Storing it lets the
                            ' next update's WHERE clause match.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(bDbCommand, "ConcurTimeStamp")
                        End If

                        ' The audit receives the Add or Update action chosen before the save ran.
                        SaveRecordAudit(objectEventAction)

                        ' AcceptChanges runs after the key and stamp are written, so those values
                        ' and the saved fields all become the row's original values.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(objectEventAction, Me.ID)
                        End If
                        ' OldId moves to the saved key only now. CreateUpdateDbCommand and
                        ' IsTimeStampCurrent address the row through OldId, so the next update
                        ' targets the row just inserted, and clearing mbIsNew makes that next save
                        ' an update.
                        Me.OldId = Me.ID

                        mbIsNew = False

                        bMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' On any exception the row, mbIsNew and OldId keep their pre-save values, so a
                    ' retry repeats the same kind of statement.
                    bMethodResult = New MethodResult("Error Saving Payment Pool Product Size", ex)
                End Try

                Return bMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Syncs the links for one parent pool with a checked list. For example, with parentId 3,
    ''' checked {10, 11} and unchecked {12}, a link row is inserted for 3/10 and 3/11 where none
    ''' exists, and the 3/12 rows are deleted if present. The remote client types hand all of this
    ''' to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return result

            Case Else

                ' CInt throws for a parentId that is not numeric, before any row is touched.
                Dim parentIdValue As Integer = CInt(parentId)

                Dim filterArguments As New FilterArguments()
                With filterArguments
                    ' This instance is the working row for every insert. AddNew discards whatever
                    ' record it held before the call.
                    For index As Integer = 0 To checkedValues.Length - 1

                        Dim checkedId = CInt(checkedValues(index))
                        ' Clearing before each check means it carries only the pool and size
                        ' conditions set just after it.
                        .ClearFilterParameters()
                        .PaymentPoolId("=") = parentIdValue
                        .ProductSizeId("=") = checkedId

                        If Not Me.RecordExists(filterArguments) Then
                            Me.AddNew()
                            Me.PaymentPoolId = parentIdValue
                            Me.ProductSizeId = checkedId
                            ' Saves without broadcasting. The first failed save is returned at
                            ' once, and links saved by earlier iterations are not undone here.
                            Dim saveResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For index As Integer = 0 To unCheckedValues.Length - 1

                        Dim uncheckedid = CInt(unCheckedValues(index))

                        .ClearFilterParameters()
                        .PaymentPoolId("=") = parentIdValue
                        .ProductSizeId("=") = uncheckedid

                        If Me.RecordExists(filterArguments) Then
                            ' EnforceDelete is set to True and stays set on this instance after
                            ' the method returns, affecting later deletes made through it.
                            Me.EnforceDelete = True
                            ' Deletes with broadcasting off and warnings ignored, using the same
                            ' pool and size filter the existence check used.
                            Dim deleteResult = Me.DeleteRecordsByFilterArguments(filterArguments, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type comes from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew as bIsInsert, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim bDbCommand As DbCommand
        If mbIsNew Then
            bDbCommand = CreateInsertDbCommand(myDb)
        Else
            bDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, bDbCommand, bIsInsert)
        Return bDbCommand
    End Function

    ''' <summary>
    ''' SCOPE_IDENTITY returns the identity created in this scope. The trailing SELECT in the same
    ''' batch copies it and the new row's stamp into the ReturnId and ConcurTimeStamp output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sb As New Text.StringBuilder()
        sb.Append("INSERT INTO [dbo].[PaymentPoolProductSize](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", ProductSizeId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PaymentPoolId")
        sb.Append(", @ProductSizeId")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize] WHERE PaymentPoolProductSizeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. WhereId is bound to OldId, so the row
    ''' updated is the one that was loaded even if ID changed in memory. The trailing SELECT reads
    ''' back the row's current stamp and echoes WhereId into ReturnId.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As New Text.StringBuilder()
        sb.Append("UPDATE [dbo].[PaymentPoolProductSize] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PaymentPoolProductSizeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize] WHERE PaymentPoolProductSizeId=@WhereId")
        Dim bDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        myDb.AddInParameter(bDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return bDbCommand
    End Function

    ''' <summary>
    ''' The stamp parameter is added by casting to SqlCommand, so this works only with a SQL Server
    ''' command and throws InvalidCastException otherwise. On insert it is output only. On update it
    ''' is InputOutput, carrying the expected stamp in and the new stamp out.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "ProductSizeId", DbType.Int32, Me.ProductSizeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        Dim concurTimeStampParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " Valid "
    ''' <summary>
    ''' 0 and -1 both count as missing. For example, AddNew followed by setting only PaymentPoolId =
    ''' 4 yields one error, keyed "ProductSizeId". The list is empty when both ids are set to other
    ''' values.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim result As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' 0 and the -1 default count as "not specified".
        If Me.PaymentPoolId = 0 OrElse Me.PaymentPoolId = -1 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        End If
        If Me.ProductSizeId = 0 OrElse Me.ProductSizeId = -1 Then
            result.Add(New ValidateRecordResult("ProductSizeId", "Product Size must be specified."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Adds the concurrency error under "ConcurTimeStamp" when the stored stamp no longer matches.
    ''' It is Overridable, so a derived class can add further database checks to the same error
    ''' list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", PaymentPoolProductSize.ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks the stored row by OldId together with the in-memory stamp. The base overload decides,
    ''' from that filter, whether the stamp is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim bPaymentPoolProductSizeIdFilterArguments As New FilterArguments()

        With bPaymentPoolProductSizeIdFilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(bPaymentPoolProductSizeIdFilterArguments)

    End Function

#End Region

#Region " Delete "
    ''' <summary>
    ''' An id of 0 fails at once. Remote client types hand the delete to the provider, passing this
    ''' instance's EnforceDelete flag. Locally the steps run in order (load, already-deleted check,
    ''' DeleteRecordOK, DeleteChildren, delete command, audit, broadcast), and any failure returns
    ''' immediately.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolProductSizeId has not been specified.")

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                Dim result As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return result

            Case Else

                Dim deleteResult As IMethodResult

                Try

                    ' Loads the target row into this instance, replacing whatever it held, so the
                    ' following checks and audit see that row.
                    deleteResult = Me.OpenRecord(value)

                    ' A loaded DeletedDate earlier than the server's date, with EnforceDelete off,
                    ' counts as already deleted. Success is returned with no command, audit or
                    ' broadcast.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' Already Deleted
                    End If

                    If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return deleteResult
                    End If

                    ' The warning check always runs with ignoreWarnings True here, whatever flag
                    ' the caller passed.
                    deleteResult = Me.DeleteRecordOK(value, True)
                    If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return deleteResult
                    End If

                    ' DeleteChildren in this class only returns Success.
                    deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If (deleteResult.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return deleteResult
                    End If

                    ' The delete command is built from a key-only filter. Its affected-row count
                    ' is not checked.
                    Dim bPaymentPoolProductSizeIdFilterArguments As New FilterArguments()

                    With bPaymentPoolProductSizeIdFilterArguments
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(bPaymentPoolProductSizeIdFilterArguments)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted is set on this instance, then the audit and the broadcast
                    ' use the id value the caller passed.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException with this Number gets the foreign-key constraint
                    ' message. Every other failure gets the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then 'This record is already referenced
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & Me.ClassNameToText & "' Record: " & ex.Message, ex)
                End Try


        End Select

    End Function

    ''' <summary>
    ''' Remote client types let the provider fill the error and warning text. Locally no checks of
    ''' this class's own run: the Failure result is returned only when it already carries an error
    ''' message, or a warning message while warnings count, and otherwise Success is returned.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim bMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, bMethodResult.ErrorMessage, bMethodResult.WarningMessage, ignoreWarnings) Then
                    bMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    bMethodResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return bMethodResult

            Case Else

                Dim r = Me.ClassNameAsWords

                If Len(bMethodResult.ErrorMessage) > 0 Then
                    Return bMethodResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(bMethodResult.WarningMessage) > 0 Then
                    Return bMethodResult
                End If

                bMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Return bMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Hands the work to the base overload with a fresh worker instance built from mSysArgs alone.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentPoolProductSize(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new FilterArguments carries only what its constructor registers. The delete runs without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PaymentPoolProductSize.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This class has no child deletes, so the try block only reports Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Product Size", ex)
        End Try


    End Function

    ''' <summary>
    ''' With EnforceDelete on, the filter is cleared of what the FilterArguments constructor
    ''' registered. The callers then add their own id condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolProductSize.FilterArguments
        Dim Args = New PaymentPoolProductSize.FilterArguments()
        If Me.EnforceDelete Then
            Args.ClearFilterParameters()
        End If
        Return Args
    End Function

    ''' <summary>
    ''' Deletes every link for one pool or one product size, passing the broadcast and warning flags
    ''' through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim Args = GetDeleteFilterArguments()
        Args.PaymentPoolId("=") = value
        Return DeleteRecordsByFilterArguments(Args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductSizeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim Args = GetDeleteFilterArguments()
        Args.ProductSizeId("=") = value
        Return DeleteRecordsByFilterArguments(Args, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Re Activate "
    ''' <summary>
    ''' Works on a separate instance, so this object's own row is untouched. For example, a link
    ''' deleted at 10:30 is reopened, its DeletedDate is cleared (which also clears
    ''' RecordIsDeleted), it is saved, and 10:29 is passed on. A failed open or save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If ("DeletedDate").Length = 0 Then Return
        Dim vData As New PaymentPoolProductSize(mSysArgs, mDbTransaction)
        Dim dMethodResult As IMethodResult = vData.OpenRecord(value)
        If (dMethodResult.Result <> IMethodResult.MethodResultStatus.Success) Then
            Throw New ApplicationException(dMethodResult.ErrorMessage)
        End If

        Dim originalDeletedDate = vData.DeletedDate.AddMinutes(-1)

        vData.DeletedDate = Constants.EmptyDateValue

        dMethodResult = vData.SaveRecord()
        If (dMethodResult.Result <> IMethodResult.MethodResultStatus.Success) Then
            Throw New ApplicationException(dMethodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child tables are reactivated for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "  IQueryable(Of PaymentPoolProductSize) Selection "

    ''' <summary>
    ''' The query runs immediately. The returned IQueryable wraps an in-memory array, so any LINQ
    ''' applied later filters in memory, not in SQL.
    ''' </summary>
    Public Function PaymentPoolProductSizes() As IQueryable(Of PaymentPoolProductSize)
        Return PaymentPoolProductSizes(New PaymentPoolProductSize.FilterArguments())
    End Function

    Private Function PaymentPoolProductSizes(filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolProductSize)

        Dim bList As New List(Of PaymentPoolProductSize)
        ' Uses the same column list as GetOpenRecordSelect, so OpenRecordByDataRow receives a full
        ' record for each row.
        Dim bSelectSQL As String = "SELECT  PaymentPoolProductSizeId, PaymentPoolId, ProductSizeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize]"
        Dim bSQLOrderBy As String = String.Empty
        Dim bResultDataTable As DataTable
        Dim bPaymentPoolProductSize As PaymentPoolProductSize

        Using bDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, bSelectSQL, bSQLOrderBy)
            bResultDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, bDbCommand)
        End Using
        For Each bDataRow As DataRow In bResultDataTable.Rows
            ' Each row becomes its own instance with its own related-record caches, sharing this
            ' object's system arguments and transaction.
            bPaymentPoolProductSize = New PaymentPoolProductSize(mSysArgs, mDbTransaction)
            bPaymentPoolProductSize.OpenRecordByDataRow(bDataRow)
            bList.Add(bPaymentPoolProductSize)
        Next

        Return bList.ToArray.AsQueryable

    End Function

#End Region

#Region " SELECT "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentPoolProductSize.FilterArguments())
    End Function
    ''' <summary>
    ''' Remote client types delegate to the provider. Locally only an empty OptionalStringArgument
    ''' is supported, and any other value throws before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim bSelectSQL As String
                Dim bSQLOrderBy As String
                Dim bOptionalWhereSQL As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        bSelectSQL = PaymentPoolProductSize.LIST_SQL
                        bSQLOrderBy = PaymentPoolProductSize.LIST_SQL_ORDER_BY
                        bOptionalWhereSQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim bWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using bDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, bSelectSQL, bWhere, bSQLOrderBy, bOptionalWhereSQL)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, bDbCommand)
                End Using


        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentPoolProductSize.FilterArguments())
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps links whose pool row is missing, showing a null description for
    ''' them. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSQL As String
        Dim orderBySQL As String
        Dim optionalWhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                optionalWhereSql = ""
                orderBySQL = ""
                selectSQL = "SELECT  [dbo].[PaymentPoolProductSize].PaymentPoolProductSizeId As [ID], " + _
                            "[dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] " + _
                            "FROM [dbo].[PaymentPoolProductSize] " + _
                            " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolProductSize].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"

                ' This replaces the empty order set above, so combo rows come back sorted by pool
                ' description.
                orderBySQL = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim bWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSQL, bWhere, orderBySQL, optionalWhereSql)
    End Function

    ''' <summary>
    ''' Starts from an empty field list and lets GetMappedFieldNames supply the fields, then asks
    ''' Torvovia.Core.Data whether the row is unique within the given table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim bFieldList As String() = New String() {}
        bFieldList = GetMappedFieldNames(bFieldList)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, bFieldList)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim bOrderBySql As String = String.Empty
        Return FetchList(filterArgs, bOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. The INNER JOINs drop any link whose
    ''' pool or product size row is missing, and the caller's orderBySql is used as given, empty
    ''' from the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If (filterArgs Is Nothing) Then
            filterArgs = New PaymentPoolProductSize.FilterArguments()
        End If

        Dim bSelectSQL As String
        Dim bOptionalWhereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                bSelectSQL = "SELECT [dbo].[PaymentPoolProductSize].PaymentPoolProductSizeId AS [ID], " +
                    "[dbo].[PaymentPool].PaymentPoolId, " +
                    "[dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], " +
                    "[dbo].[ProductSize].ProductSizeId, " +
                    "[dbo].[ProductSize].ProductSizeDescription AS [Product Size], " +
                    "[dbo].[PaymentPoolProductSize].DeletedDate AS [Deleted Date], " +
                    "[dbo].[PaymentPoolProductSize].ConcurTimeStamp AS [Concur Time Stamp] " +
                    "FROM [dbo].[PaymentPoolProductSize]  " + _
                    "INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolProductSize].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] " + _
                    "INNER JOIN dbo.[ProductSize] ON [dbo].[PaymentPoolProductSize].[ProductSizeId] = dbo.[ProductSize].[ProductSizeId]"

                bOptionalWhereSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim bWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, bSelectSQL, bWhere, orderBySql, bOptionalWhereSQL)

    End Function

    ''' <summary>
    ''' Remote client types delegate. Locally no fetch name is supported, so every call throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    Case Else

                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function

    ''' <summary>
    ''' Remote client types delegate. Locally no method name is supported, so the call returns False
    ''' with errmsg describing the unsupported name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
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
    ''' Same rule as the string overload: locally every fetch name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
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

#Region " ToList Functions "


    ''' <summary>
    ''' Passes Nothing, not a new FilterArguments, so the default deleted-date parameter added by
    ''' the FilterArguments constructor is not supplied here, unlike PaymentPoolProductSizes().
    ''' </summary>
    Public Function ListAsPaymentPoolProductSizes() As List(Of PaymentPoolProductSize)
        Return ListAsPaymentPoolProductSizes(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query as PaymentPoolProductSizes but returns the list itself rather than an
    ''' in-memory IQueryable.
    ''' </summary>
    Private Function ListAsPaymentPoolProductSizes(filterArgs As IFilterArguments) As List(Of PaymentPoolProductSize)

        Dim bList As New List(Of PaymentPoolProductSize)
        Dim bSelectSQL As String = "SELECT  PaymentPoolProductSizeId, PaymentPoolId, ProductSizeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize]"
        Dim bSQLOrderBy As String = String.Empty
        Dim bResultDataTable As DataTable
        Dim bPaymentPoolProductSize As PaymentPoolProductSize

        Using bDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, bSelectSQL, bSQLOrderBy)
            bResultDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, bDbCommand)
        End Using
        For Each bDataRow As DataRow In bResultDataTable.Rows
            bPaymentPoolProductSize = New PaymentPoolProductSize(mSysArgs, mDbTransaction)
            bPaymentPoolProductSize.OpenRecordByDataRow(bDataRow)
            bList.Add(bPaymentPoolProductSize)
        Next

        Return bList

    End Function


#End Region

#Region " FilteredBy Functions "

    ''' <summary>
    ''' These filtered helpers keep rows whose DeletedDate is on or after the given date and that
    ''' match the given id. The same arguments then go to the matching list, table or combo method.
    ''' </summary>
    Public Function PaymentPoolProductSizesByPaymentPoolId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolProductSize)
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
        End With
        Return PaymentPoolProductSizes(bArgs)

    End Function

    Public Function ListAsDataTableByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
        End With
        Return ListAsDataTable(bArgs)

    End Function
    Public Function ListAsPaymentPoolProductSizesByPaymentPoolId(value As Integer, deletedDate As Date) As List(Of PaymentPoolProductSize)

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
        End With
        Return ListAsPaymentPoolProductSizes(bArgs)

    End Function
    Public Function FetchListForComboControlByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
        End With
        Return FetchListForComboControl(bArgs)

    End Function
    Public Function PaymentPoolProductSizesByProductSizeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolProductSize)
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .ProductSizeId("=") = value
        End With
        Return PaymentPoolProductSizes(bArgs)

    End Function

    Public Function ListAsDataTableByProductSizeId(value As Integer, deletedDate As Date) As DataTable

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .ProductSizeId("=") = value
        End With
        Return ListAsDataTable(bArgs)

    End Function
    Public Function ListAsPaymentPoolProductSizesByProductSizeId(value As Integer, deletedDate As Date) As List(Of PaymentPoolProductSize)

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .ProductSizeId("=") = value
        End With
        Return ListAsPaymentPoolProductSizes(bArgs)

    End Function
    Public Function FetchListForComboControlByProductSizeId(value As Integer, deletedDate As Date) As DataTable

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .ProductSizeId("=") = value
        End With
        Return FetchListForComboControl(bArgs)

    End Function
    Public Function PaymentPoolProductSizesByDeletedDate(value As Date) As IQueryable(Of PaymentPoolProductSize)
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = value
        End With
        Return PaymentPoolProductSizes(bArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(bArgs)

    End Function
    Public Function ListAsPaymentPoolProductSizesByDeletedDate(value As Date) As List(Of PaymentPoolProductSize)

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPaymentPoolProductSizes(bArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(bArgs)
    End Function
#End Region

#Region " Record Count Functions "

    ''' <summary>
    ''' Counts matching rows through the base RecordCount, with the same "&gt;=" deleted-date rule
    ''' as the filtered helpers above.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(value As Integer, deletedDate As Date) As Integer
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
        End With
        Return RecordCount(bArgs)
    End Function
    Public Function RecordCountByProductSizeId(value As Integer, deletedDate As Date) As Integer
        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = deletedDate
            .ProductSizeId("=") = value
        End With
        Return RecordCount(bArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim bArgs As New FilterArguments()
        With bArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(bArgs)

    End Function
#End Region

#Region " Private Variables "

#End Region

#Region " Instantiation "
    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. The overloads differ
    ''' only in whether system arguments and a transaction are supplied.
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
    ''' Override of the base setup hook. It sets the readable class name used in messages and turns
    ''' on DeletedDate soft-delete handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region " OpenRecord Methods "

    ''' <summary>
    ''' Same six columns as FieldNames.OpenRecordSelect and the list queries, in the column order
    ''' declared in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentPoolProductSizeId, PaymentPoolId, ProductSizeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize]"
    End Function

#Region " Record Data "
    ''' <summary>
    ''' The setter creates a row first if none exists, copies the dictionary in, and sets OldId to
    ''' the loaded key. A key of 0 marks the object new, so the next save inserts, and a DeletedDate
    ''' other than EmptyDateValue marks it deleted. The getter converts the row back to a
    ''' dictionary.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Set(value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("PaymentPoolProductSizeId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set

        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

    End Property


#End Region

    ''' <summary>
    ''' Defines the six columns and their defaults: key 0, pool and size -1, DeletedDate
    ''' Constants.EmptyDateValue, no default creation time, and a Nothing stamp. These defaults are
    ''' the unset values that ValidateRecord, the related-record getters and RecordData check for.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        With mDataTable

            Dim bDataColumn As DataColumn
            bDataColumn = New DataColumn("PaymentPoolProductSizeId", GetType(System.Int32))
            bDataColumn.DefaultValue = 0
            .Columns.Add(bDataColumn)

            bDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 means "no pool chosen". The PaymentPool getter checks for this value.
            bDataColumn.DefaultValue = -1
            .Columns.Add(bDataColumn)

            bDataColumn = New DataColumn("ProductSizeId", GetType(System.Int32))
            bDataColumn.DefaultValue = -1
            .Columns.Add(bDataColumn)

            bDataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            bDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(bDataColumn)

            bDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(bDataColumn)

            bDataColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            bDataColumn.DefaultValue = Nothing
            .Columns.Add(bDataColumn)

        End With

    End Sub
#End Region

#Region " Interface method implementations "

    ''' <summary>
    ''' Tells pool code which column of this table holds the attribute id.
    ''' </summary>
    Public ReadOnly Property AttributeIdFieldName As String Implements IPaymentPoolAttribute.AttributeIdFieldName
        Get
            Return "ProductSizeId"
        End Get
    End Property

    ''' <summary>
    ''' Reuses this instance: AddNew drops its current row, then the two ids are set and saved.
    ''' Passing 0 or -1 for either id returns the validation errors instead of inserting.
    ''' </summary>
    Public Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
        Me.AddNew()
        Me.PaymentPoolId = poolId
        Me.ProductSizeId = poolAttributeId
        Return Me.SaveRecord()
    End Function

    ''' <summary>
    ''' Sets EnforceDelete, which stays on for this instance, so GetDeleteFilterArguments clears the
    ''' default filter before the pool condition is added.
    ''' </summary>
    Public Function EnforceDeleteRecordsByPaymentPoolId(poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
        Me.EnforceDelete = True
        Return Me.DeleteRecordsByPaymentPoolId(poolId, False, False)
    End Function

    ''' <summary>
    ''' Passing Now keeps only rows whose DeletedDate is at or after the current moment, then
    ''' returns their ProductSizeId values boxed as Object.
    ''' </summary>
    Public Function GetAttributeIds(poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
        Return Me.ListAsPaymentPoolProductSizesByPaymentPoolId(poolId, Now).Select(Function(x) CObj(x.ProductSizeId)).ToList
    End Function

    ''' <summary>
    ''' Each listed row loads its own ProductSize through the getter, so a pool with n links makes n
    ''' lookups. A failed load throws ApplicationException.
    ''' </summary>
    Public Function GetAttributeCodes(poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
        Return Me.ListAsPaymentPoolProductSizesByPaymentPoolId(poolId, Now).Select(Function(x) x.ProductSize.ProductSizeCode).ToList
    End Function
#End Region

#Region " Filter Arguments "
    ''' <summary>
    ''' Filter conditions on this table's columns. Each property setter registers a column, type,
    ''' value and operator. Each getter ignores the operator and returns the stored value, or 0,
    ''' DateTime.MinValue or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PaymentPoolProductSize.TABLE_NAME, "PaymentPoolProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(PaymentPoolProductSize.TABLE_NAME, "PaymentPoolProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentPoolId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PaymentPoolProductSize.TABLE_NAME, PaymentPoolProductSize.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(PaymentPoolProductSize.TABLE_NAME, PaymentPoolProductSize.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PaymentPoolProductSize.TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(PaymentPoolProductSize.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The callers above set this with "&gt;=" to keep rows deleted on or after a date.
        ''' DeletedDateRangeSet instead sets a from and to range on the same column.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(PaymentPoolProductSize.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(PaymentPoolProductSize.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PaymentPoolProductSize.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(PaymentPoolProductSize.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(PaymentPoolProductSize.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PaymentPoolProductSize.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PaymentPoolProductSize.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(PaymentPoolProductSize.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter on this table.
        ''' ClearFilterParameters is what callers use to drop it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PaymentPoolProductSize.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Column name constants. Id and PaymentPoolProductSizeId hold the same name, and ToArray
    ''' returns the six distinct columns in the order used by the select statements.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentPoolProductSizeId"
        Public Const PaymentPoolProductSizeId As String = "PaymentPoolProductSizeId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolProductSizeId, PaymentPoolId, ProductSizeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolProductSize]"

        Public Shared Function ToArray() As String()
            Return New String() {PaymentPoolProductSizeId, PaymentPoolId, ProductSizeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

End Class
