' Maps one row of the ProductColour table, tied to a parent Produce through ProduceId, onto a
' DataRow-backed business object, and supplies its querying, saving, deleting and reactivation.
' Queries are described by the nested FilterArguments, whose setters record column conditions that
' the shared Data helpers turn into WHERE clauses. FieldNames holds the column names, and the SQL
' text, command parameters and DataTable columns all have to agree with them. For Web and
' MobileWeb clients most operations are handed to mSysArgs.DalvaVanProvider, while other clients
' build and run SQL here against mDb inside mDbTransaction. Saving runs validation, a database
' uniqueness check and a timestamp check, then an INSERT or an UPDATE guarded by ConcurTimeStamp.
' Deleting removes dependent Product records before the row itself.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

''' <summary>
''' Business object for one ProductColour row. Every field value is read from and written to
''' mDataRow, whose columns are defined in mDataTableInit, so the property getters and setters here
''' only convert and trim.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class ProductColour
    Inherits BaseBusinessClass

#Region " Public Data "
    Implements IFileImportObjectValidator
    ''' <summary>
    ''' Holds the same text as FieldNames.ProductColourDescription. It serves as the DataTable
    ''' column name, the SQL parameter name, the filter column and the DisplayMember, so a rename
    ''' has to keep all of these uses in step.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "ProductColourDescription"
    Public Const ClassNameToText As String = "Product Colour"
    ''' <summary>
    ''' The bracketed table name is passed to every filter setter and RadPropertyKey attribute, so
    ''' filter conditions are qualified with this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductColour]"
    ''' <summary>
    ''' Cache for the parent Produce object. The Produce property fills it on first use and reloads
    ''' it whenever ProduceId no longer matches its ID.
    ''' </summary>
    Private _produce As Produce

    ''' <summary>
    ''' When set, ValidateRecordUsingDatabase skips the duplicate check, but only for records that
    ''' are still new. Updates are always checked.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent finds that the stored
    ''' timestamp differs from the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region


#Region " Filtering Methods "
    ''' <summary>
    ''' Select used by ListAsDataTable. It aliases the code and description to display captions, but
    ''' the key keeps its column name so callers can still read ProductColourId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductColourId, ProductColourCode As [Product Colour Code], ProductColourDescription As [Product Colour Description] " &
    "FROM [dbo].[ProductColour]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductColourDescription"
    ''' <summary>
    ''' Filter builder for this table. Each property getter reads back the value currently set for
    ''' its column, falling back to the given default, and each setter passes the value and
    ''' arithOperator to SetFilter. The default operator is "=", so for example Id("&lt;&gt;") = 7
    ''' records a condition that ProductColourId differs from 7.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The getter returns 0 when no Id filter has been set. The operator argument only affects
        ''' the setter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductColourId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the column named by DISPLAY_FIELDNAME, which is the description column.
        ''' </summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get

                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Callers in this class use DeletedDate("&gt;=") = someDate to limit results to rows
        ''' deleted on or after that date. The getter returns Date.MinValue when no filter is set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the row by its binary concurrency stamp. The getter
        ''' returns Nothing when the stamp is not set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter. Callers
        ''' that need an exact match by key call ClearFilterParameters first, which removes it.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region " FieldNames Inner Class "
    ''' <summary> Field names for SELECT statement </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductColourId share one column name, so generic code that asks for Id reaches
        ''' the same column.
        ''' </summary>
        Public Const Id As String = "ProductColourId"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Full-column select returned by GetOpenRecordSelect. It lists the same seven columns, in
        ''' the same order, as ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductColourId, ProduceId, ProductColourCode, ProductColourDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductColour]"

        ''' <summary> Return the FieldNames in an array of strings </summary>
        Public Shared Function ToArray() As String()
            ' The order matches the DataTable column order built in mDataTableInit. InitDataRow
            ' and GetFieldNames rely on this list.
            Return New String() _
            { _
                FieldNames.ProductColourId, FieldNames.ProduceId, FieldNames.ProductColourCode, FieldNames.ProductColourDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp _
            }
        End Function
    End Class
#End Region

#Region " General Methods for the Class "
    ''' <summary>
    ''' Translates a property name into its column name for filter expressions. "ID" maps to
    ''' ProductColourId, and any property not listed here raises NotSupportedException rather than
    ''' producing an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.ProductColourId
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "ProductColourCode" : Return FieldNames.ProductColourCode
            Case "ProductColourDescription" : Return FieldNames.ProductColourDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " FromBaseBusinessClass "

    ''' <summary>
    ''' Lets generic base-class code obtain a filter object that knows this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " From BaseObject "
    ''' <summary>
    ''' Returning False opts this type out of the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " From BaseBusinessClass "

    ' Make sure all BaseBusinessClass entries are included 
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The first check runs on an empty builder, so the text starts with the produce's
    ''' UniqueDescription, followed by ", " and the code. For example, a produce description P and
    ''' the code RED give "P, RED". Reading Produce can open a database record, and it throws if
    ''' that fails.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strBuilder = New System.Text.StringBuilder
            If strBuilder.Length > 0 Then
                strBuilder.Append(", ")
            End If
            strBuilder.Append(Produce.UniqueDescription)

            If strBuilder.Length > 0 Then
                strBuilder.Append(", ")
            End If
            strBuilder.Append(ProductColourCode)

            Return strBuilder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by the find member search the code column, not the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ProductColour.FieldNames.ProductColourCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProductColourId
        End Get
    End Property

    ''' <summary>
    ''' Combo and list controls bind their value to ProductColourId and display the description.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProductColourId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ProductColour.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ProductColour.TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " CRUD Support Methods "
    ''' <summary> The active record Identifier value </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            ' A DBNull key is reported as 0, which is the value OpenRecord and DeleteRecord treat
            ' as "not specified". IIf evaluates both branches, but reading the row twice has no
            ' side effect.
            Return IIf(IsDBNull(mDataRow("ProductColourId")), 0, mDataRow("ProductColourId"))
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Any other value is stored as given,
            ' and the column type converts it.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductColourId") = DBNull.Value
            Else
                mDataRow("ProductColourId") = value
            End If
        End Set
    End Property


    <DisplayName("Produce")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProduceId)>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProduceId() As Integer
        Get
            ' The column defaults to -1 on a fresh row, so an unset produce reads as -1, not 0.
            ' ValidateRecord rejects both values.
            Return mDataRow("ProduceId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProduceId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds the parent Produce on this object's transaction and keeps it in step with
    ''' ProduceId. If the IDs already match, no query runs.
    ''' </summary>
    Public ReadOnly Property Produce As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                ' This branch is reached when ProduceId changed after the last read, or on first
                ' use, because a freshly added Produce has its own default ID.
                If CInt(.ID) <> ProduceId Then
                    ' -1 is the unset default from mDataTableInit, so the cached object is reset
                    ' to a blank record instead of being opened by key.
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(ProduceId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared so the next read tries again. The With block
                            ' still refers to the old object, so its ClassNameAsWords is still
                            ' available for the message.
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductColourCode)>
    <System.ComponentModel.DataAnnotations.StringLength(15)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductColourCode() As String
        Get
            ' Returns the stored text as is. The setter trims its input, so values set through
            ' this property never carry leading or trailing spaces.
            Return mDataRow("ProductColourCode")
        End Get
        Set(ByVal Value As String)
            mDataRow("ProductColourCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductColourDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' An empty-date sentinel marks a live record. Any other date marks the record as soft-deleted
    ''' and keeps RecordIsDeleted in step.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is Date.MinValue, and it is turned into the empty-date sentinel
            ' so both mean "not deleted".
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Nothing (Date.MinValue) when the column is DBNull. This happens on a row
            ' that was not created by AddNew, because the column has no default.
            Return IIf(IsDBNull(mDataRow("CreatedDateTime")), Nothing, mDataRow("CreatedDateTime"))
        End Get
    End Property
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A new row has no stamp, so this returns Nothing until a save or an open fills it in.
            Return IIf(IsDBNull(mDataRow("ConcurTimeStamp")), Nothing, mDataRow("ConcurTimeStamp"))
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    ''' <summary>
    ''' Each read creates a Product helper and runs a fresh query with this record's ID and
    ''' CreatedDateTime, so the results are never cached.
    ''' </summary>
    ReadOnly Property Products As List(Of Product)
        Get
            Dim bt As New Product(mSysArgs, mDbTransaction)
            Return bt.ListAsProductsByProductColourId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record: new row with column defaults, OldId 0, not deleted. CreatedDateTime
    ''' is not part of the INSERT, so the time set here lives only in the in-memory row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True : OldId = 0 : RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but resets the key and OldId, so the next save inserts a
    ''' copy. For an insert, the timestamp parameter is output only, so the old stamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True : OldId = 0
        mDataRow("ProductColourId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks existence by key. DBNull returns False at once. Filters are cleared first, so the
    ''' default DeletedDate parameter does not hide soft-deleted rows.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A new ProductColour supplies a row carrying this table's column defaults. The base overload
    ''' then fills dataRow from that row for every name in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Create a temporary table 
        Dim datTable As DataTable
        datTable = New ProductColour(mSysArgs, mDbTransaction).mDataTable
        Dim bizRecord = datTable.NewRow
        InitDataRow(dataRow, bizRecord, FieldNames.ToArray)
    End Sub

    ''' <summary> Fetch id for given code </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Resolves a code to its integer key through the base generic lookup, which searches the
        ' FindMember (code) column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary> Return the names of all the fields. MAY NOT WORK WITH ALL TABLES AND SHOULD BE CHECKED AND CUSTOMISED. </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' A key of 0, including Nothing after CInt, is rejected without a query. Otherwise the filter
    ''' is cleared and set to an exact key match, so deleted records can still be opened.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.GeneralError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens the record identified by the natural key, the ProduceId and code pair.
    ''' FetchListTestUnique and ValidateRecordUsingDatabase treat this pair as unique.
    ''' </summary>
    Public Function OpenRecordByProduceIdProductColourCode(produceId As Integer, productColourCode As String) As IMethodResult
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .ProductColourCode = productColourCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same exact-match filter as OpenRecordByProduceIdProductColourCode, but it only tests
    ''' existence and leaves the current row untouched.
    ''' </summary>
    Public Function RecordExistsForProduceIdProductColourCode(produceId As Integer, productColourCode As String) As Boolean
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .ProductColourCode = productColourCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web and MobileWeb clients hand the whole save to DalvaVanProvider and skip the validation
    ''' below. The other clients validate, then check uniqueness and concurrency, then skip the
    ''' command when nothing has changed.
    ''' </summary>
    Public Overrides Overloads Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' methodResult starts as a plain result and is only marked Successful after the command
        ' has affected at least one row.
        Dim methodResult As IMethodResult = New MethodResult
        ' Decided before saving, because mbIsNew is cleared after a successful insert, and both
        ' the audit and the broadcast need to know whether this was an add or an update.
        Dim dsaAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.AddNew, IObjectEvents.zalbeRexAction.Update)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                'For web applications we can not use INSERT or UPDATE statements directly with DataTable objects
                Dim saveMethodResult As New MethodResult
                ' The provider fills saveMethodResult.ErrorMessage on failure. Events are
                ' broadcast only after it reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(dsaAction, ID)
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return saveMethodResult
            Case Else
                ' Reset on every non-web save, so the flag only reflects the outcome of this
                ' attempt.
                ReOpenRequired = False
                Dim ListOfErrors = ValidateRecord()
                ValidateRecordUsingDatabase(ListOfErrors)
                ' Any validation or database-check error stops the save and returns the whole
                ' error list. With no errors and no pending changes, Successful is returned
                ' without touching the database.
                If ListOfErrors.Count > 0 Then
                    Return New MethodResult(ListOfErrors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else

                    Try
                        ' mbIsNew is passed as the insert flag, so the SQL choice and the
                        ' direction of the timestamp parameter always agree.
                        Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero rows affected means the UPDATE's key-and-timestamp condition
                        ' matched nothing: the row was removed or changed since it was read.
                        ' ReOpenRequired tells the caller to reload.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then

                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.DeletedRecord)
                        Else
                            ' For an insert, the new identity is read from the ReturnId output
                            ' parameter. For example, a ReturnId of 42 becomes the row key, then
                            ' OldId, so the next UPDATE targets WhereId 42.
                            If mbIsNew Then mDataRow("ProductColourId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                            ' The refreshed stamp is stored so the next update's concurrency
                            ' condition matches the row as it now stands.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                            SaveRecordAudit(dsaAction)
                            ' Accepting changes after the audit marks the row as saved, so a later
                            ' save with no edits can take the no-change path.
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Broadcast(dsaAction, ID)
                            ' OldId drives both the UPDATE's WhereId and IsTimeStampCurrent, so it
                            ' must follow the saved key before the next save.
                            OldId = ID
                            mbIsNew = False
                            methodResult.Result = IMethodResult.MethodResultStatus.Successful
                        End If
                    Catch ex As Exception
                        ' Exceptions raised while building or running the command become a failed
                        ' result instead of propagating. The row state is left as it was before
                        ' the attempt.
                        methodResult = New MethodResult("Error Saving Product Colour", ex)
                    End Try

                    Return methodResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Web clients delegate the whole operation. For other clients, each id in unCheckedValues that
    ''' still exists is deleted, and the first failing step returns at once; changes made before
    ''' that step are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, _
        ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                Dim saveMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                    checkedValues, unCheckedValues, optionalArgument, saveMethodResult.ErrorMessage) Then
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveMethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return saveMethodResult
            Case Else
                ' The cast requires parentId to convert to an Integer, otherwise it throws before
                ' any record is processed.
                Dim intParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As FilterArguments = New FilterArguments
                With filterArgs

                    'For those TO BE ADDED
                    For intIndex = 0 To checkedValues.Length - 1
                        Dim intCheckedId As Integer = CType(checkedValues(intIndex), Integer)
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            'Add
                            AddNew()
                            Dim Result = SaveRecord(False)
                            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result
                        End If
                    Next

                    'For those TO BE DELETED
                    For intIndex = 0 To unCheckedValues.Length - 1
                        Dim intUncheckedId As Integer = CType(unCheckedValues(intIndex), Integer)
                        .ClearFilterParameters()
                        ' The filter is cleared and rebuilt for each id, so it matches exactly one
                        ' key and ignores the default DeletedDate parameter.
                        .Id = intUncheckedId

                        ' EnforceDelete is set on this instance and stays set afterwards. The
                        ' delete runs without broadcasting events and with warnings ignored.
                        If RecordExists(filterArgs) Then
                            'Delete
                            EnforceDelete = True
                            Dim Result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result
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
    ''' The SQL text is chosen by mbIsNew, while bIsInsert only decides the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand = Nothing

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Create parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQLstring As StringBuilder = New StringBuilder
        SQLstring.Append("INSERT INTO [dbo].[ProductColour](")
        SQLstring.Append(FieldNames.ProduceId)
        SQLstring.Append(", " & FieldNames.ProductColourCode)
        SQLstring.Append(", " & FieldNames.ProductColourDescription)
        SQLstring.Append(", " & FieldNames.DeletedDate)
        SQLstring.Append(") VALUES(")
        SQLstring.Append(" @ProduceId")
        SQLstring.Append(", @ProductColourCode")
        SQLstring.Append(", @ProductColourDescription")
        SQLstring.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity generated in this scope, so identities created by
        ' other sessions are not picked up.
        SQLstring.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductColour] WHERE ProductColourId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(SQLstring.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both the
    ''' old key and the stamp read earlier, so a concurrent change leaves zero rows affected.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQLstring As StringBuilder = New StringBuilder
        SQLstring.Append("UPDATE [dbo].[ProductColour] SET ")
        SQLstring.Append(SaveRecordUpdateSQLGet)
        ' The follow-up SELECT re-reads the stamp after the update so the caller can store it.
        ' @ReturnId echoes the key so inserts and updates share one output parameter.
        SQLstring.Append(" WHERE ProductColourId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQLstring.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductColour] WHERE ProductColourId=@WhereId")

        Dim myDbCommand = myDb.GetSqlStringCommand(SQLstring.ToString)
        ' WhereId takes OldId, not the current ID, so the update is aimed at the row as it was
        ' last opened or saved.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, System.Data.DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductColourCode, System.Data.DbType.String, ProductColourCode)
        myDb.AddInParameter(myDbCommand, ProductColour.DISPLAY_FIELDNAME, System.Data.DbType.String, ProductColourDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        ' Add Concurrency field
        Dim concurrencyParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' The cast above requires a SqlClient command and throws InvalidCastException otherwise.
        ' On insert the stamp is only received. On update the current stamp is sent for the WHERE
        ' match and then overwritten with the new one.
        If bIsInsert Then
            concurrencyParam.Direction = System.Data.ParameterDirection.Output
        Else
            concurrencyParam.Direction = System.Data.ParameterDirection.InputOutput
            concurrencyParam.Value = ConcurTimeStamp
        End If
        ' Read back after execution as the new identity for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Field-level checks that need no database. Each failure names the field it belongs to, and
    ''' all failures are collected rather than stopping at the first.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim ListOfErrors As New List(Of IValidateRecordResult)

        ' 0 and the column default -1 both mean no produce has been chosen.
        If ProduceId = 0 OrElse ProduceId = -1 Then
            ListOfErrors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        End If

        If String.IsNullOrEmpty(ProductColourCode) Then
            ListOfErrors.Add(New ValidateRecordResult(FieldNames.ProductColourCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(ProductColourDescription) Then
            ListOfErrors.Add(New ValidateRecordResult(ProductColour.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return ListOfErrors
    End Function


    ''' <summary>
    ''' Adds database-backed errors to the caller's list. The duplicate check is skipped only when
    ''' SkipDbUniquesness is set and the record is new. The timestamp check runs in every case.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not (SkipDbUniquesness And IsNew()) Then
            Dim FilterArguments = New FilterArguments
            With FilterArguments

                .ProduceId = Me.ProduceId
                .ProductColourCode = Me.ProductColourCode

                ' Excluding the record's own key lets an unchanged record pass. For a new record,
                ' ID is 0, so every row with the same pair counts. For example, editing key 7 with
                ' produce 3 and code RED while key 9 also holds produce 3 and RED gives a count of
                ' 1 and an error.
                .Id("<>") = CInt(ID())

                ' Create and open a db command based on the given filter args 
                Dim sqlSelect As String = "SELECT COUNT(" & FieldNames.ProductColourId & ") AS Tally FROM [dbo].[ProductColour] "

                Dim iCount As Integer
                ' The filter is not cleared, so the constructor's default DeletedDate parameter
                ' stays in the count query together with the produce and code conditions.
                Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, FilterArguments, sqlSelect)
                    iCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
                End Using


                If iCount > 0 Then
                    errors.Add(New ValidateRecordResult(ProductColour.FieldNames.ProductColourId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If

        ' Check for any concurrency errors
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(ProductColour.FieldNames.ConcurTimeStamp, ProductColour.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stamp held in memory with the stored row for OldId, through the base overload.
    ''' The length test is always false for the constant here, so the check always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId, not ID, is used so a cloned or re-keyed row is compared with the row it was
            ' read from.
            .Id = CInt(OldId)

            .ConcurTimeStamp = Me.ConcurTimeStamp

            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Web clients delegate the delete. Other clients open the record, check it may be deleted,
    ''' remove child products, run the DELETE, audit it and broadcast. The first failing step's
    ''' result is returned.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' value.Equals(0) only matches a boxed Integer 0. Other numeric types holding zero go on
        ' to OpenRecord, which rejects a key of 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.GeneralError, "Unable to delete " & ClassNameAsWords & " & record where " & "ProductColourId" & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete,
                    methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return methodResult
            Case Else
                Try
                    ' Opening first loads DeletedDate and the row state needed by the checks and
                    ' the audit that follow.
                    Dim methodResult = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date is reported as
                    ' successful without running any further step, unless EnforceDelete is set.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    ' The value returned by DeleteRecordOK decides whether the delete may go
                    ' ahead. It is called with warnings ignored.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    ' Children are removed before the parent row so the parent's own delete is not
                    ' blocked by dependent products.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    Dim filterArgs = New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)

                        ' Create and open a db command based on the given filter args 
                        Using dbCommand = CreateDeleteDbCommand(filterArgs)
                            ' The filter matches exactly one key. The SQL text comes from the base
                            ' CreateDeleteDbCommand.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()

                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End With

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    Dim SqlEx As System.Data.SqlClient.SqlException
                    SqlEx = TryCast(ex, System.Data.SqlClient.SqlException)
                    ' SQL Server error 547 is mapped to the core foreign-key message. Every other
                    ' exception is reported with this class's caption.
                    If SqlEx IsNot Nothing AndAlso SqlEx.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting " & "'" & ClassNameToText & "'" & " Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Web clients ask the provider and receive its error and warning text. Other clients do no
    ''' checks of their own beyond inspecting the fresh result's messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.GeneralError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage,
                    methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.GeneralError
                End If
                Return methodResult
            Case Else
                Dim str As String = ClassNameAsWords

                ' Order matters: an error always blocks; otherwise ignoreWarnings gives success;
                ' otherwise a warning blocks; otherwise the result becomes Successful.
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return methodResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base bulk delete with a new ProductColour built from mSysArgs as the
    ''' working instance.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductColour(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all ProductColourS
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter is not cleared, so the base default DeletedDate parameter limits which rows
        ' count as "all". Events are not broadcast, and warnings are not ignored.
        Dim FilterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' Deletes every Product that references this colour, passing EnforceDelete on so the products
    ''' follow the same rule. A failure or exception is returned as the result and stops the parent
    ''' delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            'Delete all PRODUCTS that are assigned to this Product Colour
            Dim Product As New Product(mSysArgs, mDbTransaction)
            Product.EnforceDelete = EnforceDelete
            Dim Result = Product.DeleteRecordsByProductColourId(value, broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Result
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Colour", ex)
        End Try
    End Function

    ''' <summary>
    ''' A fresh filter carries the constructor's default DeletedDate parameter. With EnforceDelete
    ''' set it is cleared, so the delete filter is not limited by that default.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim FilterArguments As New FilterArguments

        If EnforceDelete Then
            FilterArguments.ClearFilterParameters()
        End If

        Return FilterArguments
    End Function

    ''' <summary>
    ''' Deletes every colour of one produce through the base bulk delete, using the
    ''' EnforceDelete-aware filter.
    ''' </summary>
    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArguments As FilterArguments = GetDeleteFilterArguments()
        With FilterArguments
            .ProduceId = value
            Return DeleteRecordsByFilterArguments(FilterArguments, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Works on a separately opened instance, so this object's row is not changed. It clears
    ''' DeletedDate, saves, then reactivates child products, passing a date one minute before the
    ''' original deletion. For example, a DeletedDate of 10:30 gives 10:29. Failures throw
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Exit if no DeletedDate
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Open the object
        Dim dataObject = New ProductColour(mSysArgs, mDbTransaction)
        Dim Result = dataObject.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(Result.ErrorMessage)
        End If

        'Store the original deletedDate
        Dim originalDeletedDate = dataObject.DeletedDate.AddMinutes(-1)

        ' Clear any DeletedDate
        dataObject.DeletedDate = Constants.EmptyDateValue

        ' Save it to the database
        Result = dataObject.SaveRecord()
        ' The save goes through the same validation as any other save, so a duplicate pair or
        ' stale stamp stops the reactivation here, before any child is touched.
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(Result.ErrorMessage)
        End If

        'ReActivate any children
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Each Product listed for this colour and date is reactivated through its own
    ''' ReActivateRecord, which handles that product's own children.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim MyDataObject As New Product(mSysArgs, mDbTransaction)

        ' Cycle through all matching child records
        For Each dataObject As Product In MyDataObject.ListAsProductsByProductColourId(value, originalDeletedDate)
            ' Now clear any DeletedDate for the child record
            dataObject.ReActivateRecord(dataObject.ID)
        Next
    End Sub

#End Region


#Region " CRUD Code "
#Region " ORM CRUD Methods - EXPERIMENTAL "

    ''' <summary>
    ''' All rows matching a fresh FilterArguments, including its default DeletedDate parameter.
    ''' </summary>
    Public Function ProductColours() As IQueryable(Of ProductColour)
        Return ProductColours(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs one query and wraps each returned row in its own ProductColour on the same transaction.
    ''' AsQueryable over the array means any further LINQ runs in memory, not as SQL.
    ''' </summary>
    Private Function ProductColours(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of ProductColour)
        Dim list As New List(Of ProductColour)

        Dim sql = "SELECT  ProductColourId, ProduceId, ProductColourCode, ProductColourDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductColour]"

        Dim orderBySql As String = String.Empty

        Dim dat As DataTable

        Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        ' OpenRecordByDataRow loads each object from the row already fetched, so no further query
        ' runs per row.
        For Each row As DataRow In dat.Rows
            Dim Obj As ProductColour = New ProductColour(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            list.Add(Obj)
        Next

        Return list.ToArray.AsQueryable
    End Function

#End Region

#Region " ADO CRUD Methods "
    ''' <summary>
    ''' Lists using a fresh filter, so its default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. Any other value throws before a query is
    ''' built. The WHERE text comes from the filter's recorded conditions.
    ''' </summary>
    Public Overrides Overloads Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strSelect As String
                Dim strOrderBy As String
                Dim strGroup As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSelect = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strGroup = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select


                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroup)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Same as the filtered overload, starting from a new FilterArguments.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' The effective query is the second select, which joins Produce. A colour whose produce row is
    ''' missing is therefore left out of the list.
    ''' </summary>
    Public Overrides Overloads Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strGroup As String
        Dim strOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroup = ""
                strOrderBy = ""
                strSQL = "SELECT  [dbo].[ProductColour].ProductColourId As [ID], [dbo].[ProductColour].ProductColourCode AS [Code], [dbo].[ProductColour].ProductColourDescription AS [Description] FROM [dbo].[ProductColour]"
                strOrderBy = " ORDER BY .[dbo].[ProductColour].ProductColourCode ASC, .[dbo].[ProductColour].ProductColourDescription ASC"
                strSQL = "SELECT  dbo.[ProductColour].ProductColourId AS [ID], dbo.[ProductColour].ProductColourCode AS [Code], dbo.[ProductColour].ProductColourDescription AS [Description], Produce.ProduceDescription AS Produce " &
                            "FROM dbo.[ProductColour] " &
                            "INNER JOIN Produce On Produce.ProduceId = ProductColour.ProduceId "
                strOrderBy = " ORDER BY dbo.[ProductColour].ProductColourCode ASC, dbo.[ProductColour].ProductColourDescription ASC"
                ' The cast requires a FilterArguments from this class. Adding Id > -1 changes the
                ' caller's filter object, and the condition stays on it after the call.
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built after the Id condition is added, so it includes that condition.
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroup)
    End Function

    ''' <summary>
    ''' Reports whether row's produce and code pair occurs only once in datTable. The names are
    ''' passed through GetMappedFieldNames, so they match the table's actual column names.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim strUniqueFields As String() = {FieldNames.ProduceId, FieldNames.ProductColourCode}
        strUniqueFields = GetMappedFieldNames(strUniqueFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, strUniqueFields)
    End Function

#End Region

#Region " ADO Multi-Table CRUD Methods "
    ''' <summary>
    ''' Same as the next overload with an empty order clause.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. The select joins Produce for its
    ''' description, and orderBySql is passed to the base FetchList unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim strSelect As String
        Dim strWhere As String
        Dim strGroup As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [dbo].[ProductColour].ProductColourId AS [ID], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[ProductColour].ProductColourCode AS [Code], [dbo].[ProductColour].ProductColourDescription AS [Description], [dbo].[ProductColour].DeletedDate AS [Deleted Date], [dbo].[ProductColour].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[ProductColour]  " &
                    "INNER JOIN dbo.[Produce] ON [dbo].[ProductColour].[ProduceId] = dbo.[Produce].[ProduceId]"
                strGroup = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroup)

    End Function


    ''' <summary>
    ''' Non-web clients define no named fetches, so every fetchName throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Non-web clients support no method names. They return False and set errmsg for every call.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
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
    ''' Same as the string overload, for DataSet payloads.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MobileWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, leaving any default condition to how Data.CreateCommand treats
    ''' a missing filter.
    ''' </summary>
    Public Function ListAsProductColours() As List(Of ProductColour)
        Return ListAsProductColours(Nothing)
    End Function
    ''' <summary>
    ''' Same loading as ProductColours, but it returns a List instead of an in-memory queryable.
    ''' </summary>
    Private Function ListAsProductColours(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ProductColour)
        Dim list As New List(Of ProductColour)

        Dim sql = "SELECT  ProductColourId, ProduceId, ProductColourCode, ProductColourDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductColour]"

        Dim strOrderBy As String = String.Empty

        Dim dat As DataTable

        Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, strOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In dat.Rows
            Dim Obj As ProductColour = New ProductColour(mSysArgs, mDbTransaction)
            Obj.OpenRecordByDataRow(row)
            list.Add(Obj)
        Next

        Return list
    End Function

    ''' <summary>
    ''' The ByProduceId and ByDeletedDate helpers below share one pattern: rows deleted on or after
    ''' the given date, optionally for one produce, fed to the matching list, table, combo or count
    ''' method.
    ''' </summary>
    Public Function ProductColoursByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductColour)
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = deletedDate
        FilterArguments.ProduceId = value
        Return ProductColours(FilterArguments)
    End Function
    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = deletedDate
        FilterArguments.ProduceId = value
        Return ListAsDataTable(FilterArguments)
    End Function
    Public Function ListAsProductColoursByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductColour)
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = deletedDate
        FilterArguments.ProduceId = value
        Return ListAsProductColours(FilterArguments)
    End Function
    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = deletedDate
        FilterArguments.ProduceId = value
        Return FetchListForComboControl(FilterArguments)
    End Function
    Public Function ProductColoursByDeletedDate(ByVal value As Date) As IQueryable(Of ProductColour)
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return ProductColours(FilterArguments)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(FilterArguments)
    End Function
    Public Function ListAsProductColoursByDeletedDate(ByVal value As Date) As List(Of ProductColour)
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return ListAsProductColours(FilterArguments)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the same conditions as the ByProduceId lists.
    ''' </summary>
    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = deletedDate
        FilterArguments.ProduceId = value
        Return RecordCount(FilterArguments)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim FilterArguments = New FilterArguments
        FilterArguments.DeletedDate(">=") = value
        Return RecordCount(FilterArguments)
    End Function
#End Region
#End Region


#Region " New "
    ''' <summary>
    ''' Each constructor defers to the base class, which is expected to call NewCommon with whatever
    ''' arguments it was given.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The caption goes into delete and error messages. UsesDeletedDate marks this table as using
    ''' soft deletes.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region


#Region " DataRow"
    ''' <summary>
    ''' Used by the base class when opening a single record.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' Round-trips the row as a dictionary. The setter also restores OldId, mbIsNew (key 0 means
    ''' new) and RecordIsDeleted from the incoming values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so values can be copied into it.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            mbIsNew = CInt(mDataRow("ProductColourId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            'Primary Key must be the FIRST column in the table  
            Dim col As New DataColumn("ProductColourId", GetType(System.Int32))
            ' The key defaults to 0, which the code treats as "new" and "not specified".
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ProduceId, GetType(System.Int32))
            ' -1 marks "no produce chosen". ValidateRecord and the Produce property both test for
            ' it.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ProductColourCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(ProductColour.DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' CreatedDateTime has no default and stays DBNull until AddNew or an opened record
            ' fills it in.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region " FetchListCustom "
    ''' <summary>
    ''' Same join and order as FetchListForComboControl, but without the Id &gt; -1 condition, so
    ''' the caller's filter is not changed.
    ''' </summary>
    Public Function FetchListForComboControlIncludeNA(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strGroup As String
        Dim strOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroup = ""
                strOrderBy = ""
                strSQL = "SELECT  dbo.[ProductColour].ProductColourId AS [ID], dbo.[ProductColour].ProductColourCode AS [Code], dbo.[ProductColour].ProductColourDescription AS [Description], Produce.ProduceDescription AS Produce " &
                            "FROM dbo.[ProductColour] " &
                            "INNER JOIN Produce On Produce.ProduceId = ProductColour.ProduceId "
                strOrderBy = " ORDER BY dbo.[ProductColour].ProductColourCode ASC, dbo.[ProductColour].ProductColourDescription ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroup)
    End Function


    ''' <summary>
    ''' Combo list of rows deleted on or after value, built without the extra Id condition.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateIncludeNA(ByVal value As Date) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControlIncludeNA(filterArgs)
    End Function
    ''' <summary>
    ''' Combo list of rows deleted on or after value, through the standard combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region


#Region "Validate Record For Import"
    ''' <summary>
    ''' Checks an import line's colour code against its produce code. On success this instance holds
    ''' the opened colour record. Every failure after the code check is returned as an Exception
    ''' result that names the code.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        Try

            ' code is passed ByRef, so any change the validator makes reaches the caller. A
            ' GeneralError result has its message replaced and is returned at once.
            Dim methodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

            If methodResult.Result = IMethodResult.MethodResultStatus.GeneralError Then
                methodResult.ErrorMessage = "Product Colour is required"
                Return methodResult
            End If

            ' The produce is looked up by its code and not on this object's transaction. A missing
            ' produce throws, and the catch below turns that into the returned result.
            Dim produceRecord = New Produce(mSysArgs)
            If produceRecord.OpenRecordByProduceCode(parentCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Produce {parentCode} not found")
            End If

            ' A successful open replaces this object's current row with the matched colour.
            Dim result = OpenRecordByProduceIdProductColourCode(produceRecord.ID, code)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Not found for produce {parentCode}")
            End If

            Return methodResult
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, $"Error opening product colour {code}. {ex.Message}")
        End Try
    End Function

#End Region
End Class
