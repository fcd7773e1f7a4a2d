' Business object for one row of [dbo].[PaymentPoolSundryCostType], linking a payment pool to a
' sundry cost type. Its column properties read and write the single DataRow mDataRow. Desktop and
' ServerBusinessObjects clients hand saves, deletes, lists and generic operations to
' mSysArgs.DalvaVanProvider, while other clients build parameterised SQL here. A save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or an UPDATE guarded by
' ConcurTimeStamp, and output parameters write the new id and timestamp back into the row. The
' nested FilterArguments builds the WHERE of its queries, and AddNew, Clone, RecordData and
' SaveRecord keep OldId, mbIsNew and RecordIsDeleted in step with the row.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

<System.Runtime.Serialization.DataContract()>
Partial Public Class PaymentPoolSundryCostType
    Inherits BaseBusinessClass

#Region "Class Level Declarations "

    ''' <summary>
    ''' This constant is also the real column name of the payment pool key. The INSERT, the command
    ''' parameters, the filters, GetPropertysFieldName and the data table all name that column
    ''' through it, so pointing it at another display column would rename the key column in the
    ''' generated SQL as well.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which then appears in the open-failure
    ''' messages of the related-record properties and in the delete messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Pool Sundry Cost Type"
    ''' <summary>
    ''' This bracketed, schema-qualified name is spliced directly into the SQL text. It is also the
    ''' table key passed to each FilterArguments getter and setter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolSundryCostType]"

    ''' <summary>
    ''' _paymentPool and _sundryCostType cache the related objects that the PaymentPool and
    ''' SundryCostType properties load on demand. Each one is reloaded when its ID no longer matches
    ''' the key column in mDataRow.
    ''' </summary>
    Private _paymentPool As PaymentPool
    Private _sundryCostType As SundryCostType
    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips its duplicate-pair query, but only for a record
    ''' that is still new. Existing records are checked regardless of this flag.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable runs this together with LIST_SQL_ORDER_BY. The row key keeps its own column
    ''' name, and the pool id comes back under the heading Payment Pool.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolSundryCostTypeId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolSundryCostType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

#End Region
#Region "Filter Arguments - Add Custom Code as required"

    ''' <summary>
    ''' Filter builder for this table. Each property setter records a condition on one column with
    ''' the comparison operator passed as the index. Each getter reads back the stored value, or a
    ''' type default when none is stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' This is the default indexed property on the key column, so callers can write
        ''' filterArgs("&lt;&gt;") = id, as ValidateRecordUsingDatabase does. Unlike the other
        ''' properties, its operator has no default and must always be passed.
        ''' </summary>
        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                ' The getter ignores arithOperator and reads back whatever value is stored for the
                ' column, falling back to 0. The same holds for every getter in this class.
                Return GetFilterValue(Of Integer)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ID, 0)
            End Get
            Set(ByVal value As Integer)
                ' The value is passed as DbType.Int32, so anything stored here must convert to a
                ' 32-bit integer when the command is built.
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ID, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The column name comes from DISPLAY_FIELDNAME, whose text is PaymentPoolId,
                ' rather than from FieldNames.
                Return GetFilterValue(Of Integer)(PaymentPoolSundryCostType.TABLE_NAME, PaymentPoolSundryCostType.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, PaymentPoolSundryCostType.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.SundryCostTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CDate(Nothing) is Date.MinValue, which is returned when no deleted-date
                ' condition has been stored.
                Return GetFilterValue(Of Date)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from-to condition on DeletedDate through SetDateRange, instead of the
        ''' single-operator comparison the property setter records.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form of CreatedDateTime, built the same way as DeletedDateRangeSet.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Returns Nothing when no timestamp condition is set. IsTimeStampCurrent sets this
                ' with "=" so that it matches the row version that was read earlier.
                Return GetFilterValue(Of Byte())(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' The timestamp is passed as DbType.Binary, so the comparison is on the raw byte
                ' array.
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ShowOnInvoice(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ShowOnInvoice, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.ShowOnInvoice, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.SortOrder, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with a default deleted-date parameter, before any caller adds
        ''' a condition. OpenRecord, RecordExists, IsTimeStampCurrent and SaveCheckedListData then
        ''' call ClearFilterParameters. ValidateRecordUsingDatabase, DeleteAllRecords and the
        ''' By-parent fetch and count methods add their conditions without clearing.
        ''' </summary>
        Sub New()
            AddDefaultDeletedDateParameter(PaymentPoolSundryCostType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region
#Region "IOBaseBusinessClass Implementation - Add Custom Code as required"

    ''' <summary>
    ''' Lets base-class code obtain a filter of this type. The returned filter already holds the
    ''' default deleted-date parameter from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps the name of a property used in a filter expression to its column name. "ID" maps to the
    ''' primary key column, and the pool id case matches DISPLAY_FIELDNAME. PaymentPool,
    ''' SundryCostType and any other unlisted property throw NotSupportedException with the property
    ''' name in the message.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sProperty As String
        sProperty = m.Name
        Select Case sProperty
            Case "ID"
                Return FieldNames.ID
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SundryCostTypeId"
                Return FieldNames.SundryCostTypeId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "ShowOnInvoice"
                Return FieldNames.ShowOnInvoice
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "SortOrder"
                Return FieldNames.SortOrder
            Case Else
                Throw New NotSupportedException("Using the property '" & sProperty & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns False here, which tells base-class consumers not to enable their generic UI for this
    ''' class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return (False)
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so ToString can open the related records from the database and
    ''' can throw when those properties throw.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the pool description, then a separator, then the cost type description. For example,
    ''' a pool described "North" and a cost type "Freight" give "North, Freight".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim ret As New System.Text.StringBuilder
            If ret.Length > 0 Then ret.Append(", ")
            ' Reading PaymentPool may open the pool record through the database, and it throws
            ' ApplicationException if that open fails.
            ret.Append(PaymentPool.UniqueDescription)
            ' The ", " separator is added only when the pool description was non-empty, so an
            ' empty pool part leaves just the cost type text.
            If ret.Length > 0 Then ret.Append(", ")
            ret.Append(SundryCostType.UniqueDescription)
            Return ret.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember point at the pool id column, while PrimaryKeyFieldName and
    ''' ValueMember point at the row key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PaymentPoolSundryCostTypeId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PaymentPoolSundryCostTypeId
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

    ''' <summary>
    ''' Adds nothing to the base class answer. The override is kept so the property can be
    ''' customised for this class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return (MyBase.ObjectHasBeenUpdated)
        End Get
    End Property

    ''' <summary>
    ''' The key is read straight from the row, and DBNull comes back as 0. SaveRecord and RecordData
    ''' copy this value into OldId, which the UPDATE then uses to find the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PaymentPoolSundryCostTypeId)) Then Return 0
            Return mDataRow(FieldNames.PaymentPoolSundryCostTypeId)
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both clear the column to DBNull rather than to 0, so a later read
            ' of ID reports 0 again.
            If IsNothing(value) OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PaymentPoolSundryCostTypeId) = DBNull.Value
                Exit Property
            End If
            mDataRow(FieldNames.PaymentPoolSundryCostTypeId) = value
        End Set
    End Property

#End Region
#Region "Payment Pool Sundry Cost Type code. "

    ''' <summary>
    ''' The pool key is stored in the DISPLAY_FIELDNAME column, and a new row holds -1 from the
    ''' column default until it is set. The getter converts the column value to Integer implicitly,
    ''' so a DBNull in that column throws InvalidCastException.
    ''' </summary>
    <System.ComponentModel.DisplayName("Payment Pool")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Pool is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentPools")>
    <RadListFilter(True, 0)>
    Public Property PaymentPoolId() As Integer
        Get
            Return (mDataRow(PaymentPoolSundryCostType.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(PaymentPoolSundryCostType.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the pool named by PaymentPoolId on first use and again whenever that key changes. It
    ''' keeps a single cached instance that shares this object's mSysArgs and transaction.
    ''' </summary>
    Public ReadOnly Property PaymentPool() As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                ' Example: with PaymentPoolId 12 and a cached pool whose ID is 9, the record for
                ' 12 is opened. When the two match, the cached object is returned without a query.
                ' A key of -1, the column default, calls AddNew on the cached pool instead of
                ' opening anything.
                If CInt(.ID) <> PaymentPoolId Then
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult = .OpenRecord(PaymentPoolId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read tries the
                            ' open again. The With block still refers to the old instance, so
                            ' .ClassNameAsWords in the message is read from that instance.
                            _paymentPool = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", objResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return (_paymentPool)
        End Get
    End Property

    <System.ComponentModel.DisplayName("Sundry Cost Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SundryCostTypeId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sundry Cost Type is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLSundryCostTypes")>
    <RadListFilter(True, 0)>
    Public Property SundryCostTypeId() As Integer
        Get
            Return (mDataRow(FieldNames.SundryCostTypeId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SundryCostTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy load, reload-on-key-change and throw-on-failure rules as PaymentPool,
    ''' keyed on SundryCostTypeId and cached in _sundryCostType.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", objResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return (_sundryCostType)
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return (mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' A zero date, CDate(Nothing), is stored as EmptyDateValue. RecordIsDeleted then
            ' follows the value: any other date marks the record deleted, and EmptyDateValue marks
            ' it active. ReActivateRecord relies on this to undelete a record by assigning
            ' EmptyDateValue.
            If value = CDate(Nothing) Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row not filled from the database or by
            ' AddNew holds DBNull here, and that is returned as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return CDate(Nothing)
            Return (mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved or loaded has no timestamp and returns Nothing.
            ' After a save, the @ConcurTimeStamp output parameter fills the column in.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            ' Assigning a timestamp here changes the version that the next UPDATE compares against
            ' in its WHERE clause.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Show On Invoice")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ShowOnInvoice)>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property ShowOnInvoice() As Boolean
        Get
            Return (mDataRow(FieldNames.ShowOnInvoice))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.ShowOnInvoice) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("GSTApplicable")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable)>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return (mDataRow(FieldNames.GstApplicable))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.GstApplicable) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Sort Order")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SortOrder)>
    Public Property SortOrder() As Integer
        Get
            Return (mDataRow(FieldNames.SortOrder))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SortOrder) = value
        End Set
    End Property

#End Region
#Region "Core Method Overrides - Add Custom Code as required"

    ''' <summary>
    ''' Starts a fresh record. It marks the object new, clears OldId and the deleted flag, and
    ''' replaces mDataRow with a newly created row. CreatedDateTime gets the local Date.Now,
    ''' although the INSERT command does not name that column.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Description: Add code to connect to any external data if linking is not a local SQL Connection ie: WebService.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        'Description: When cloning a record the key must be cleared so that the record is added as a new record.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentPoolSundryCostTypeId) = 0
    End Sub

    ''' <summary>
    ''' The override only forwards to the base class, giving this class one place to add checks
    ''' before the existence query runs.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        'Description: Standard method to add any additional logic prior to core generated interface called.
        Return (MyBase.RecordExists(filterArgs))
    End Function

    ''' <summary>
    ''' Tests existence by primary key. DBNull answers False without a query. Any other value
    ''' becomes an "=" condition on the key after ClearFilterParameters, and the filter overload
    ''' answers.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Description: Standard method where user is expected to enter specified field value. 
        If IsDBNull(value) Then
            Return (False)
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return (RecordExists(filterArgs))
        End If
    End Function

    ''' <summary>
    ''' Builds a throw-away instance only to take a blank row from its mDataTable, which carries the
    ''' column defaults. The base overload then fills dataRow using that template and this table's
    ''' field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Description: Method is useful if creating a data row as a template without populating the mDatatable.
        Dim datRow As DataRow = New PaymentPoolSundryCostType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, datRow, PaymentPoolSundryCostType.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same nine names as FieldNames.ToArray, in the order of OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        'Description: Return string array of the fields associated with this data object.
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Description: Open the single record based on the Id ie Primary Key.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NoSelection, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        ' The key condition is the only one added after ClearFilterParameters, and the filter is
        ' handed to OpenRecordByFilterArguments to load the row.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        'Description: OpenRecord overload which allows for 1 record matching criteria set in filterArgs to be returned to datatable; or if more than 1 record, open the 1st in data table. 
        'Note: If only one record is expected to be returned by this method you MUST close the connection before button or control changes to a disconnected data access method.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record by its pool and cost type pair rather than by the row key. The save path
    ''' rejects a second row with the same pair under the filter that ValidateRecordUsingDatabase
    ''' builds.
    ''' </summary>
    Public Function OpenRecordByPaymentPoolIdSundryCostTypeId(paymentPoolId As Integer, sundryCostTypeId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentPoolId("=") = paymentPoolId
            .SundryCostTypeId("=") = sundryCostTypeId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same pair filter as OpenRecordByPaymentPoolIdSundryCostTypeId, but answers through
    ''' RecordExists without loading a row into mDataRow.
    ''' </summary>
    Public Function RecordExistsForPaymentPoolIdSundryCostTypeId(paymentPoolId As Integer, sundryCostTypeId As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentPoolId("=") = paymentPoolId
            .SundryCostTypeId("=") = sundryCostTypeId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        'Description: Use this method to perform any actions prior to saving the record.
        Return (MyBase.SaveRecord())
    End Function


#End Region
#Region "Update Methods - Add Custom Code as required"


    ''' <summary>
    ''' Desktop and ServerBusinessObjects clients hand the whole save to DalvaVanProvider and
    ''' skip the local checks below. Every other client validates and checks uniqueness against
    ''' the database, then runs the SQL itself.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        'Description: Normally requires no customisation - Standard method implementation high level steps: call Validate Record, new Sql Command, Sql Data Reader to set OldId.
        Dim objResult As IMethodResult = New MethodResult()
        ' The action is fixed before any save work, because mbIsNew is cleared once a save
        ' succeeds. It is add for an insert and update otherwise, and the audit and the broadcast
        ' both use it.
        Dim eventType As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.add, IObjectEvents.zalbeRexAction.update) ' Set event type for broadcast.

        ' Provider clients skip ValidateRecord, the database checks and the SQL below. The
        ' provider writes its error text into providerResult.ErrorMessage, and a False reply
        ' becomes ValidationFailed with no broadcast.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventType, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return providerResult
            Case Else

                ' Cleared at the start so a previous concurrency failure does not leave it set. It
                ' is set again only when the command touches no row.
                ReOpenRequired = False
                Dim aryErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field checks and database checks are merged into one list, so a caller sees
                ' every problem at once. The database checks run even when the field checks have
                ' already failed.
                ValidateRecordUsingDatabase(aryErrors)

                ' Errors take priority over the no-change shortcut. An unchanged record with
                ' errors still fails, while an unchanged valid record returns Successful without
                ' touching the database.
                If aryErrors.Count > 0 Then
                    Return (New MethodResult(aryErrors))
                ElseIf HasChanges = False Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
                End If
                Try
                    Const RETURN_ID As String = "ReturnId"
                    ' Builds the INSERT or UPDATE from the current row values. ExecuteNonQuery
                    ' then returns the affected-row count that is checked next.
                    Dim objDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim iResult As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, objDbCommand)
                    ' A count of zero means the UPDATE's WHERE on id and timestamp matched
                    ' nothing, because the stored version or key no longer matches what was
                    ' loaded. ReOpenRequired tells the caller to reload before trying again.
                    If iResult = 0 Then
                        ReOpenRequired = True
                        Return (New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError))
                    End If
                    ' Only an insert takes the generated key from @ReturnId. For an update, the
                    ' SQL merely echoes @WhereId back.
                    If mbIsNew Then mDataRow(FieldNames.PaymentPoolSundryCostTypeId) = CInt(mDb.GetParameterValue(objDbCommand, RETURN_ID))
                    ' The row version read by the trailing SELECT replaces the one that was sent,
                    ' so the next UPDATE compares against the current version.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(objDbCommand, FieldNames.ConcurTimeStamp)
                    SaveRecordAudit(eventType)
                    ' AcceptChanges runs after SaveRecordAudit, so the audit is written while the
                    ' row still holds its pending changes. The broadcast then follows on a row
                    ' with no pending changes.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(eventType, ID)
                    End If
                    ' OldId now equals the stored key, which the next UPDATE sends as @WhereId.
                    OldId = ID 'Update the oldId to the newly saved id.
                    mbIsNew = False
                    objResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    objResult = New MethodResult("Error Saving Payment Pool Sundry Cost Type", ex)
                End Try
        End Select
        Return (objResult)
    End Function

    ''' <summary>
    ''' Syncs the link rows for one parent with a checked list. Each checked id gets a link row if
    ''' it lacks one, and each unchecked id has its link row deleted. parentObjectTypeName decides
    ''' which side of the pair parentId belongs to.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        'Description: Method to save the record.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Dim providerResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return providerResult
            Case Else
                'Naming convention used:
                'parentObjectId = the Id used to identify the individual select parent record
                'checkedValues = the array of req values to be checked for the parent
                'unCheckedValues = the array of values to be make sure they are unchecked for the parent
                'nObjectId = the current child object id extracted from the checked array
                Dim parentObjectId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments
                With filterArgs

                    'Start processing the checked array if any:
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim nObjectId As Integer = CType(checkedValues(i), Integer)
                        'Find matching record else create one for save.
                        .ClearFilterParameters()
                        ' Example: parent "PaymentPool" with parentId 7 and checked values {3, 5}
                        ' looks for the pairs pool 7 / cost type 3 and pool 7 / cost type 5. For
                        ' parent "SundryCostType" with parentId 3 and checked {7}, the pair is
                        ' pool 7 / cost type 3. Any other parent name adds no key condition.
                        Select Case parentObjectTypeName
                            Case "PaymentPool"
                                .PaymentPoolId("=") = parentObjectId
                                .SundryCostTypeId("=") = nObjectId
                            Case "SundryCostType"
                                .SundryCostTypeId("=") = parentObjectId
                                .PaymentPoolId("=") = nObjectId
                        End Select
                        ' A missing pair is created on this same object. AddNew replaces mDataRow,
                        ' the keys are copied back out of the filter's stored values, and
                        ' SaveRecord(False) saves without broadcasting.
                        If Not RecordExists(filterArgs) Then
                            'A new record required.
                            AddNew()
                            'Set the parent Id
                            Me.PaymentPoolId = .PaymentPoolId("=")
                            'Set the Id for the checked listed item.
                            Me.SundryCostTypeId = .SundryCostTypeId("=")
                            Dim objResult As IMethodResult = SaveRecord(False)
                            ' The first failed save ends the method with that result. Rows already
                            ' saved for earlier ids remain, because nothing in this method undoes
                            ' them.
                            If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return objResult
                        End If
                    Next

                    'Process the unchecked data.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        ' Unchecked values are matched with the same pair rules as the checked
                        ' loop before the delete runs.
                        Dim nObjectId As Integer = CType(unCheckedValues(i), Integer)
                        'The record connected to the parent is not required.
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "PaymentPool"
                                .PaymentPoolId("=") = parentObjectId
                                .SundryCostTypeId("=") = nObjectId
                            Case "SundryCostType"
                                .SundryCostTypeId("=") = parentObjectId
                                .PaymentPoolId("=") = nObjectId
                        End Select
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set before deleting and is not reset afterwards, so
                            ' it stays True on this object for any later delete call.
                            EnforceDelete = True
                            ' Deletes by the same pair filter, without broadcasting and with
                            ' warnings ignored. A failure ends the method, and deletions already
                            ' made stay in place.
                            Dim objResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return objResult
                        End If
                    Next
                End With
                Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
        End Select
    End Function

    ''' <summary>
    ''' Forwards the base class answer, which SaveRecord uses to skip saving a record with no
    ''' changes.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        'Description: Sql command creation set up for either an update or an insert - Normally requires no customisation
        Dim command As System.Data.Common.DbCommand

        ' The SQL text follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so the two agree there.
        If mbIsNew Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)

        Return (command)
    End Function

    ''' <summary>
    ''' The INSERT names six columns. The key, CreatedDateTime and ConcurTimeStamp are not sent, and
    ''' the trailing SELECT reads the new key and its timestamp back into output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("INSERT INTO ")
        strSql.Append(TABLE_NAME)
        strSql.Append("(")
        strSql.Append(PaymentPoolSundryCostType.DISPLAY_FIELDNAME) 'PaymentPoolId
        strSql.Append(", ")
        strSql.Append(FieldNames.SundryCostTypeId)
        strSql.Append(", ")
        strSql.Append(FieldNames.DeletedDate)
        strSql.Append(", ")
        strSql.Append(FieldNames.ShowOnInvoice)
        strSql.Append(", ")
        strSql.Append(FieldNames.GstApplicable)
        strSql.Append(", ")
        strSql.Append(FieldNames.SortOrder)
        strSql.Append(") VALUES(")
        strSql.Append(" @" & PaymentPoolSundryCostType.DISPLAY_FIELDNAME) 'PaymentPoolId
        strSql.Append(", @" & FieldNames.SundryCostTypeId)
        strSql.Append(", @" & FieldNames.DeletedDate)
        strSql.Append(", @" & FieldNames.ShowOnInvoice)
        strSql.Append(", @" & FieldNames.GstApplicable)
        strSql.Append(", @" & FieldNames.SortOrder)
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in the current scope. The
        ' follow-up SELECT therefore finds this new row even when other sessions are inserting at
        ' the same time.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM ")
        strSql.Append(TABLE_NAME)
        strSql.Append(" WHERE ")
        strSql.Append(FieldNames.PaymentPoolSundryCostTypeId)
        strSql.Append("= SCOPE_IDENTITY()")
        Return (myDb.GetSqlStringCommand(strSql.ToString()))
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE ")
        strSQL.Append(TABLE_NAME)
        strSQL.Append(" SET ")
        strSQL.Append(SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE ")
        strSQL.Append(FieldNames.PaymentPoolSundryCostTypeId)
        ' The timestamp in the WHERE makes the UPDATE touch no row when another save has changed
        ' the row since it was read, and SaveRecord turns that zero count into ConcurrencyError.
        strSQL.Append(" = @WhereId AND ")
        strSQL.Append(FieldNames.ConcurTimeStamp)
        strSQL.Append(" = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM ")
        strSQL.Append(TABLE_NAME)
        strSQL.Append(" WHERE ")
        strSQL.Append(FieldNames.PaymentPoolSundryCostTypeId)
        strSQL.Append("=@WhereId")
        Dim command As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString())

        ' @WhereId is OldId, the key the row was loaded with, so the row is found even if the key
        ' column in mDataRow has since been changed.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return (command)
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        'Description: Code generator creates a Insert Command and corresponding Add Sql Parameters once for each field in the table. However, if this class is directly populated with details from another table then the Update and Delete methods should be modified to add all relevant distinct fields in this class only.
        'On going incidental updates will happen if the originating table(s) is altered, and the programmer would then need to manually add these new fields.
        myDb.AddInParameter(myDbCommand, PaymentPoolSundryCostType.DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId) 'PaymentPoolId
        myDb.AddInParameter(myDbCommand, FieldNames.SundryCostTypeId, DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.ShowOnInvoice, DbType.Boolean, ShowOnInvoice)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, FieldNames.SortOrder, DbType.Int32, SortOrder)
        ' The direct cast requires the command to be a SqlClient.SqlCommand, and any other
        ' provider's command throws InvalidCastException here.
        Dim concurTimeStampParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior version, so the parameter is output-only. An update sends the
        ' loaded timestamp for the WHERE clause and receives the new one back through the same
        ' parameter.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        ' Receives the new identity on an insert, or the echoed @WhereId on an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region
#Region "Main Business Object Validation & Security - Add Custom Code as required"

    ''' <summary>
    ''' 0 and the -1 column default are rejected for either id. This check does not stop a delete.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Description: After all validations have been passed the record can then be saved, the record has been validated. Note this code will not prevent a delete from occuring. 
        '             For data integrity then child table data must be deleted through this class also.
        Dim aryErrors As New List(Of IValidateRecordResult)

        ' Example: a row created by AddNew and never given a pool holds -1 and fails here.
        ' SaveCheckedListData copies its keys out of a filter whose getters return 0 when a key
        ' was never set, and that value fails here too. Each error is keyed by its column name.
        If Me.PaymentPoolId = 0 OrElse Me.PaymentPoolId = -1 Then
            aryErrors.Add(New ValidateRecordResult(PaymentPoolSundryCostType.DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        End If

        If Me.SundryCostTypeId = 0 OrElse Me.SundryCostTypeId = -1 Then
            aryErrors.Add(New ValidateRecordResult(PaymentPoolSundryCostType.FieldNames.SundryCostTypeId, "Sundry Cost Type must be specified."))
        End If

        Return (aryErrors)
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Description: Extra layer of validation in conjunction with ValidateRecord() and would be called from a screens save method after being validated. A validate record using database can 
        '             be called from outside this class to 'validate' database consistency ie: uniqueness of data and referential integrity.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            Dim filterArgs As New FilterArguments
            filterArgs.PaymentPoolId("=") = Me.PaymentPoolId
            filterArgs.SundryCostTypeId("=") = Me.SundryCostTypeId
            ' The default Id property with "<>" excludes this row from the count; for a new row ID
            ' is 0, so every row with the same pair counts. ClearFilterParameters is not called,
            ' so the constructor's default deleted-date parameter stays in the query.
            filterArgs("<>") = Me.ID
            Dim iTally As Integer
            ' Counts other rows with the same pool and cost type. For example, saving pool 7 /
            ' cost type 3 as row 20 while row 15 already holds that pair gives a tally of 1 and a
            ' duplicate error on the key column.
            Using cmdDuplicate As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PaymentPoolSundryCostTypeId) AS Tally FROM " & TABLE_NAME & " ")
                iTally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmdDuplicate, 0)
            End Using
            If iTally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PaymentPoolSundryCostTypeId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs after the duplicate check, even when SkipDbUniquesness skipped it. It adds
        ' ConcurrencyErrorMessage on the timestamp column when IsTimeStampCurrent answers False.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Description: Normally requires no customisation - This method only needs to be called within SaveRecord to verify that the original user who opened the record is saving the most recent version of the record.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return (True)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Hands OldId and the loaded ConcurTimeStamp to the base overload as "=" conditions,
            ' after the default parameters are cleared.
            .ID("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return (IsTimeStampCurrent(filterArgs))
        End With
    End Function

#End Region
#Region "Delete Methods - Add Custom Code as required"

    ''' <summary>
    ''' There are two paths: provider clients delegate to DalvaVanProvider, and every other
    ''' client opens the record, checks it, deletes its children and then the record, audits and
    ''' broadcasts. A value of 0 is rejected before either path.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Description: This method should normally requires no customisation - There are 4 stages to deleting this record: 1. DeleteRecordOK(ID) - Is delete action OK 
        '             situiation where the delete is disallowed or if warning given so user can change answer. 2. DeleteChildren(byval ID) - Delete any children before 
        '             deleting the main record. 3. DeleteRecord -  Actually delete the main record. 4. DeleteRecordAudit - Record the delete action.
        '             5. Broadcast Events - Notify other open instances triggering an auto refresh if applicable.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NoSelection, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PaymentPoolSundryCostTypeId & " has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Dim providerResult As IMethodResult = New MethodResult
                ' The provider receives ignoreWarnings and EnforceDelete and writes its reason
                ' into ErrorMessage. A False reply becomes ValidationFailed, and nothing is
                ' broadcast.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return (providerResult)
            Case Else

                Dim objResult As IMethodResult

                Try
                    ' Opening first positions mDataRow on the record, so the DeletedDate test
                    ' below reads its stored value. If the record cannot be opened, that result is
                    ' returned unchanged.
                    objResult = OpenRecord(value) 'Ensure record connection is open and positioned on the required record.
                    If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return (objResult)
                    ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so on this path only an error message can stop the delete. The
                    ' caller's ignoreWarnings value is passed on to DeleteChildren.
                    objResult = DeleteRecordOK(value, True)
                    If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return (objResult)
                    ' CInt(value) requires an id that converts to Integer. DeleteChildren runs
                    ' before the row's own DELETE, and any failure there stops the delete.
                    objResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return (objResult)

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The key is the only condition added after ClearFilterParameters.
                        ' CreateDeleteDbCommand builds the statement from that filter, and the
                        ' Using block disposes the command.
                        Using cmdDelete As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
                        End Using
                    End With
                    ' RecordIsDeleted is set and the audit is written only after the DELETE ran
                    ' without throwing, so an exception skips both.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    objResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server error 547 is returned at once, with the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception becomes a generic delete error that carries ex.Message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then 'must hack a constant value to reference this error number
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    objResult = New MethodResult("Error Deleting 'Payment Pool Sundry Cost Type' Record: " & ex.Message, ex)
                End Try
                Return (objResult)
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Description: Typically provides warning messages to the user when deleting a record that has relationships to child data. If the warnings are to be ignored then 
        'deleting may proceed. However if the user selects that the delete should not proceed then the result from this method will not be successful.
        Dim objResult As New MethodResult(IMethodResult.MethodResultStatus.NoSelection)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objResult.ErrorMessage, objResult.WarningMessage, ignoreWarnings) Then
                    objResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.NoSelection
                End If
                Return (objResult)
            Case Else
                'Note, a cautionary message is set as objResult.ErrorMessage and would halt the delete process ( versus a warning message ) 
                'where ignoreWarnings may be True, user has ignored warning message.
                If Len(objResult.ErrorMessage) > 0 Then
                    Return (objResult)
                ElseIf ignoreWarnings Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
                ElseIf Len(objResult.WarningMessage) > 0 Then
                    Return (objResult)
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return (objResult)
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the ids and flags to the base overload, together with a fresh instance built from
        ' mSysArgs alone.
        Return DeleteRecordsByIds(New PaymentPoolSundryCostType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments holds only the default deleted-date parameter, so no key narrows
        ' the delete. It runs with no broadcast and with warnings not ignored.
        Dim filterArgs As New FilterArguments()
        Return (DeleteRecordsByFilterArguments(filterArgs, False, False))
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' Reports Successful without touching any other table. DeleteRecord stops if this
            ' method returns any other result.
            Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
        Catch ex As Exception
            Return (New MethodResult("Error deleting child records for Payment Pool Sundry Cost Type", ex))
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' When EnforceDelete is set, ClearFilterParameters runs on the new filter, which holds the
        ' constructor's default deleted-date parameter. Without it, that parameter stays and the
        ' key condition is added on top.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the link rows for one pool through DeleteRecordsByFilterArguments, passing the
    ''' broadcast and warning flags on.
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentPoolId("=") = value
        Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))
    End Function

    ''' <summary>
    ''' The same as DeleteRecordsByPaymentPoolId, keyed on the cost type.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId("=") = value
        Return (DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings))
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return
        ' Uses a separate instance, so this object's own row and state are untouched while the
        ' stored record is reloaded, undeleted and saved.
        Dim record As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
        Dim objResult As IMethodResult = record.OpenRecord(value)
        If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(objResult.ErrorMessage)
        ' Captured before the date is cleared. A record deleted at 10:30 gives 10:29, which is
        ' then passed to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1) '1 minute earlier to allow for processing time delay
        ' Setting EmptyDateValue through the property also sets RecordIsDeleted to False on that
        ' instance.
        record.DeletedDate = EmptyDateValue
        objResult = record.SaveRecord()
        ' Open and save failures both throw ApplicationException with the result's ErrorMessage.
        ' ReActivateChildRecords is reached only after a successful save.
        If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(objResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    End Sub

#End Region
#Region "Fetch Methods - Add Custom Code as required"

    Public Function PaymentPoolSundryCostTypes() As IQueryable(Of PaymentPoolSundryCostType)
        ' Uses a new FilterArguments, so only the default deleted-date parameter applies.
        Return PaymentPoolSundryCostTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter's WHERE, then builds one object per returned row
    ''' through OpenRecordByDataRow, each sharing this object's mSysArgs and transaction. The array
    ''' is wrapped with AsQueryable, so any further query on the result runs in memory, not in SQL.
    ''' </summary>
    Private Function PaymentPoolSundryCostTypes(filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolSundryCostType)
        'Description: This class is connected to the database (rather than local) - standard approach to fetching data - provides a list of PaymentPoolSundryCostType objects.
        Dim mObjects As New List(Of PaymentPoolSundryCostType)
        Dim resultTable As DataTable
        Dim objRecord As PaymentPoolSundryCostType
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim strWhere As String = String.Empty

        With filterArgs
            Using cmdTemp As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, strWhere)
                resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmdTemp)
            End Using
            For Each objRow As DataRow In resultTable.Rows()
                objRecord = New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
                objRecord.OpenRecordByDataRow(objRow)
                mObjects.Add(objRecord)
            Next
        End With
        Return (mObjects.ToArray().AsQueryable)
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        'Description: New approach to get a data table from a list of objects.
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        'Description: Normally requires customisation - List properties return as a DataTable from the database matching supplied criteria - Use this method where the UI can be controlled as it is a new, easier and a more structured way to call a list of data.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                ' Provider clients get the table from DalvaVanProvider. The SQL path below runs
                ' only for other clients.
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))
            Case Else
                Dim sSelectSql As String
                Dim sOrderSql As String
                Dim sSecondarySql As String
                Dim sWhere As String
                ' Only an empty OptionalStringArgument is supported, and any other value throws
                ' SystemException. FetchListForComboControl and FetchList follow the same rule.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        sSelectSql = LIST_SQL
                        sOrderSql = LIST_SQL_ORDER_BY
                        sSecondarySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE is built from the filter's stored conditions, and the rows are ordered
                ' by pool id through LIST_SQL_ORDER_BY.
                sWhere = CreateWhereFromArrayList(filterArgs)
                Using cmdCustom As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSql, sWhere, sOrderSql, sSecondarySql)
                    Return (ExecuteDataTable(mSysArgs, mDbTransaction, cmdCustom))
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return (FetchListForComboControl(New FilterArguments))
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sPrimaryField As String
        Dim sSecondaryField As String
        Dim sOrderByField As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sOrderByField = ""
                sSecondaryField = ""
                ' Lists the row key as [ID] with the pool description as [Payment Pool]. The LEFT
                ' OUTER JOIN keeps link rows whose pool has no match, with a NULL description.
                ' This overload runs its own SQL for every client, with no provider branch.
                sPrimaryField = "SELECT  " & TABLE_NAME & "." & FieldNames.PaymentPoolSundryCostTypeId & " As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM " &
                     TABLE_NAME & " " &
                     " LEFT OUTER JOIN [dbo].[PaymentPool] ON " & TABLE_NAME & ".PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                ' The ORDER BY is carried in the secondary-SQL argument, while the order-by
                ' argument stays empty.
                sSecondaryField = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return (FetchListForComboControl(filterArgs, sPrimaryField, strWhere, sSecondaryField, sOrderByField))
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Checks the row's pool id and cost type id, after GetMappedFieldNames maps them, against
        ' the other rows of datTable, which is the same pair the database duplicate check uses.
        Dim fields() As String = {DISPLAY_FIELDNAME, FieldNames.SundryCostTypeId}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    'Method added for backward compatibility support. 
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object 'Description: When returning a list of objects connected directly to a database.
        Dim strOrderBySql As String = String.Empty
        Return (FetchList(filterArgs, strOrderBySql))
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object 'Description: When returning a list of objects connected directly to a database.
        'Description: Normally requires customisation - Return a filtered data view for use in editing list details in a web page. Allows for any table joins.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim primarySql As String
        Dim secondarySql As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' Both joins are INNER, so a link row whose pool or cost type has no matching row
                ' is left out. The cost type description is headed Operational Cost Type, and ID
                ' is taken from FieldNames.ID, the key alias.
                primarySql = "SELECT " & TABLE_NAME & "." & FieldNames.ID & " AS [ID]" &
                             ", [dbo].[PaymentPool].PaymentPoolId" &
                             ", [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool]" &
                             ", [dbo].[SundryCostType].SundryCostTypeId" &
                             ", [dbo].[SundryCostType].SundryCostTypeDescription AS [Operational Cost Type]" &
                             ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" &
                             ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                             ", " & TABLE_NAME & "." & FieldNames.ShowOnInvoice & " AS [Show On Invoice]" &
                             ", " & TABLE_NAME & "." & FieldNames.GstApplicable & " AS [" & FieldNames.GstApplicable & "]" &
                             ", " & TABLE_NAME & "." & FieldNames.SortOrder & " AS [Sort Order]" &
                          " FROM " & TABLE_NAME & " " &
                          " INNER JOIN dbo.[PaymentPool] ON " & TABLE_NAME & ".[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId]" &
                          " INNER JOIN dbo.[SundryCostType] ON " & TABLE_NAME & ".[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId]"
                secondarySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, primarySql, strWhere, orderBySql, secondarySql))
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        ' No fetch names are handled on the SQL path, where every name throws SystemException. A
        ' DataSet is therefore only returned for provider clients.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else

                'Description: Standard method not normally to be customised - very handy to fetch a DataSet and to be populated through a web service.
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Follows the same split as FetchDataSet. The SQL path knows no method names, so it sets
        ' errmsg naming the method and type and returns False for every name.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False 'failed
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' DataSet form of PerformGenericOperation with the same outcome: provider clients
        ' delegate, and all others get False with an errMsg naming the fetch.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.ServerBusinessObjects
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False 'failed
                End Select
        End Select
    End Function

    Public Function ListAsPaymentPoolSundryCostTypes() As List(Of PaymentPoolSundryCostType)
        ' Passes Nothing rather than a new FilterArguments. Unlike PaymentPoolSundryCostTypes(),
        ' no default deleted-date parameter is created for this query, and the WHERE depends on
        ' how CreateCommand handles a missing filter.
        Return ListAsPaymentPoolSundryCostTypes(Nothing)
    End Function
    ''' <summary>
    ''' Loads rows into objects the same way PaymentPoolSundryCostTypes does, but returns a List
    ''' that the caller can modify.
    ''' </summary>
    Private Function ListAsPaymentPoolSundryCostTypes(filterArgs As IFilterArguments) As List(Of PaymentPoolSundryCostType)
        Dim items As New List(Of PaymentPoolSundryCostType)
        Dim resultTable As DataTable
        Dim objRecord As PaymentPoolSundryCostType
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim sWhere As String = String.Empty

        Using cmdTemp As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, sWhere)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmdTemp)
        End Using
        For Each objRow As DataRow In resultTable.Rows()
            objRecord = New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
            objRecord.OpenRecordByDataRow(objRow)
            items.Add(objRecord)
        Next

        Return items
    End Function
#End Region
#Region "Fetch Methods for - PaymentPoolId Parent Record"

    Public Function PaymentPoolSundryCostTypesByPaymentPoolId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The ">=" condition keeps rows whose DeletedDate is on or after deletedDate,
            ' alongside the constructor's default parameter. For example, value 7 with date D asks
            ' for pool 7 rows with DeletedDate >= D.
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return PaymentPoolSundryCostTypes(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so provider clients are served by DalvaVanProvider with this
    ''' same filter.
    ''' </summary>
    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return (ListAsDataTable(filterArgs))
        End With
    End Function

    Public Function ListAsPaymentPoolSundryCostTypesByPaymentPoolId(ByVal value As Integer, deletedDate As Date) As List(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return (ListAsPaymentPoolSundryCostTypes(filterArgs))
        End With
    End Function

    ''' <summary>
    ''' Feeds the pool and deleted-date filter into the combo list query, which adds its LEFT OUTER
    ''' JOIN and ordering by description.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return (FetchListForComboControl(filterArgs))
        End With
    End Function

#End Region
#Region "Fetch Methods for - SundryCostTypeId Parent Record"

    ''' <summary>
    ''' Mirrors the pool methods above, keyed on SundryCostTypeId with the same "&gt;=" deleted-date
    ''' condition.
    ''' </summary>
    Public Function PaymentPoolSundryCostTypesBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
            Return PaymentPoolSundryCostTypes(filterArgs)
        End With
    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
            Return (ListAsDataTable(filterArgs))
        End With
    End Function

    Public Function ListAsPaymentPoolSundryCostTypesBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As List(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
            Return (ListAsPaymentPoolSundryCostTypes(filterArgs))
        End With
    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
            Return (FetchListForComboControl(filterArgs))
        End With
    End Function

#End Region
#Region "Fetch Methods for - DeletedDate Child Records "

    ''' <summary>
    ''' Filters on DeletedDate alone, using "&gt;=" value plus the default parameter, with no key
    ''' condition.
    ''' </summary>
    Public Function PaymentPoolSundryCostTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return PaymentPoolSundryCostTypes(filterArgs)
        End With
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return (ListAsDataTable(filterArgs))
        End With
    End Function

    Public Function ListAsPaymentPoolSundryCostTypesByDeletedDate(ByVal value As Date) As List(Of PaymentPoolSundryCostType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return (ListAsPaymentPoolSundryCostTypes(filterArgs))
        End With
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return (FetchListForComboControl(filterArgs))
        End With
    End Function

#End Region
#Region "Record Count Methods - Add Custom Code as required"

    ''' <summary>
    ''' Counts through the base RecordCount, using the same pool and "&gt;=" deleted-date filter as
    ''' the fetch methods.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return RecordCount(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Counts with the cost type key and the same deleted-date condition.
    ''' </summary>
    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
            Return RecordCount(filterArgs)
        End With
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return RecordCount(filterArgs)
        End With
    End Function

#End Region
#Region "Constructors - Add Custom Code as required"

    ''' <summary>
    ''' Each constructor only passes its arguments to the base class, and NewCommon below holds this
    ''' class's own setup.
    ''' </summary>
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        'Description: Normally requires customisation - This method is used to set any property defaults.
        MyBase.NewCommon(sysArgs, transaction)
        ' The base setup runs first. The display name used in messages is then set, and
        ' UsesDeletedDate is switched on for this table.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region
#Region "CRUD Methods - Add Custom Code as required"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same nine-column SELECT that the object-list fetch methods use.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Get turns the current row into a dictionary. Set copies a dictionary into the row, first
    ''' creating one through NewData when none exists.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming key, so a later UPDATE targets that row. A key of 0
            ' marks the record new, and any DeletedDate other than EmptyDateValue marks it
            ' deleted.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PaymentPoolSundryCostTypeId)) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults. The key defaults to 0, both foreign keys
    ''' to -1, DeletedDate to EmptyDateValue, the two flags to False and SortOrder to 0.
    ''' CreatedDateTime gets no default and stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            Dim objDataColumn As System.Data.DataColumn
            objDataColumn = New System.Data.DataColumn(FieldNames.PaymentPoolSundryCostTypeId, GetType(Integer))
            objDataColumn.DefaultValue = CObj(0)
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(PaymentPoolSundryCostType.DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the unset marker that ValidateRecord rejects and that makes the PaymentPool
            ' and SundryCostType properties return a blank object.
            objDataColumn.DefaultValue = CObj(-1)
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.SundryCostTypeId, GetType(Integer))
            objDataColumn.DefaultValue = CObj(-1)
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(Date))
            objDataColumn.DefaultValue = CObj(EmptyDateValue)
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            objDataColumn.DefaultValue = Nothing
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.ShowOnInvoice, GetType(Boolean))
            objDataColumn.DefaultValue = CObj(False)
            .Add(objDataColumn)
            ' This literal equals the value of FieldNames.GstApplicable, so renaming the column
            ' means changing both.
            objDataColumn = New System.Data.DataColumn("GSTApplicable", GetType(Boolean))
            objDataColumn.DefaultValue = CObj(False)
            .Add(objDataColumn)
            objDataColumn = New System.Data.DataColumn(FieldNames.SortOrder, GetType(Integer))
            objDataColumn.DefaultValue = CObj(0)
            .Add(objDataColumn)
        End With
    End Sub

#End Region
End Class
