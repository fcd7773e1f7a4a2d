' Maps one row of the [dbo].[ProductionPlanTemplateToGrader] link table, which pairs a production
' plan template id with a grader id, onto a business object built on BaseBusinessClass. The
' current record lives in the inherited mDataRow: AddNew, OpenRecord and the RecordData setter
' fill it, the typed properties read and write it, and SaveRecord turns it into a parameterised
' INSERT or UPDATE. Most data operations first test mSysArgs.ClientType and hand the whole call to
' mSysArgs.DalvaVanProvider for IIS and IIS-simulator clients. Other clients build SQL here and
' run it through Torvovia.Core.Data. The nested FilterArguments class supplies the filters used by
' open, exists, delete, list and count calls, and FieldNames supplies the column names they share.
' Updates are guarded by ConcurTimeStamp, and deletion state is tracked through DeletedDate.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.Text
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces

''' <summary>
''' Each instance holds one record at a time in mDataRow. The related template and grader objects
''' are cached in the private fields below and re-opened when the ids in the row change.
''' </summary>
<DataContract()>
Public Class ProductionPlanTemplateToGrader
    Inherits BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' DISPLAY_FIELDNAME doubles as the ProductionPlanTemplateId column name. FieldNames, the
    ''' filter property, DisplayMember, the INSERT column list and the parameter name all take it
    ''' from here, so changing it renames the column everywhere at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanTemplateId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which the related-object and delete error
    ''' messages then use.
    ''' </summary>
    Public Const ClassNameToText As String = "Production Plan Template To Grader"
    ''' <summary>
    ''' Every FilterArguments property passes this value as the table qualifier of its filter
    ''' parameter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductionPlanTemplateToGrader]"

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Built on first access by the ProductionPlanTemplate and Grader properties and kept for later
    ''' reads. A property sets its field back to Nothing when opening the related record fails.
    ''' </summary>
    Private _productionPlanTemplate As ProductionPlanTemplate
    Private _grader As Grader
    Public SkipDbUniquesness As Boolean

#End Region



#Region " Public Filter Arguments Class "

    ''' <summary>
    ''' Each property setter adds a filter on one column of this table, using the given
    ''' arithOperator, which defaults to "=". Each getter returns the stored filter value, or 0 or
    ''' Nothing when that column has no filter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Sub New()
            MyBase.New()
            ' The constructor adds a default deleted-date parameter. OpenRecord, RecordExists,
            ' IsTimeStampCurrent and SaveCheckedListData call ClearFilterParameters first, so
            ' their filters contain only the columns they set themselves.
            MyBase.AddDefaultDeletedDateParameter(ProductionPlanTemplateToGrader.TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' The operator argument matters only when setting. For example, args.Id = 5 filters
        ''' ProductionPlanTemplateToGraderId = 5. VB names are case-insensitive, so .ID elsewhere in
        ''' the class reaches this same property.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the column named by DISPLAY_FIELDNAME, which is the template id.
        ''' </summary>
        Public Property ProductionPlanTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductionPlanTemplateToGrader.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The list and count helpers set this with "&gt;=", so only rows whose DeletedDate is on
        ''' or after the given date match.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate between the two dates given, through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this together with Id, so that a match means the stored row
        ''' still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ProductionPlanTemplateToGrader.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " FieldNames Class "

    ''' <summary>
    ''' Id and ProductionPlanTemplateToGraderId name the same key column. ProductionPlanTemplateId
    ''' reuses DISPLAY_FIELDNAME.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductionPlanTemplateToGraderId"
        Public Const ProductionPlanTemplateToGraderId As String = "ProductionPlanTemplateToGraderId"
        Public Const ProductionPlanTemplateId As String = DISPLAY_FIELDNAME
        Public Const GraderId As String = "GraderId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' GetOpenRecordSelect returns this column list. It is repeated in ToArray, in
        ''' mDataTableInit and in the SQL literals of both list loaders, so a new column must be
        ''' added to all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanTemplateToGraderId, ProductionPlanTemplateId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanTemplateToGrader]"

        ''' <summary>
        ''' The order here matches the column order created in mDataTableInit. InitDataRow and
        ''' GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldNames() As String = {ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId,
                                    ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateId,
                                    ProductionPlanTemplateToGrader.FieldNames.GraderId,
                                    ProductionPlanTemplateToGrader.FieldNames.DeletedDate,
                                    ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime,
                                    ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp}
            Return fieldNames
        End Function
    End Class

#End Region


    ''' <summary>
    ''' Lets base-class code create filter arguments of this class's type without knowing the type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProductionPlanTemplateToGrader.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a reflected member name to a column for filter expressions. The name is matched against
    ''' the literal cases, so a member named ID maps to the key column, and ProductionPlanTemplateId
    ''' maps through DISPLAY_FIELDNAME. Any other name throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId
            Case ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME
                Return ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME
            Case ProductionPlanTemplateToGrader.FieldNames.GraderId
                Return ProductionPlanTemplateToGrader.FieldNames.GraderId
            Case ProductionPlanTemplateToGrader.FieldNames.DeletedDate
                Return ProductionPlanTemplateToGrader.FieldNames.DeletedDate
            Case ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime
                Return ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime
            Case ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp
                Return ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Always reports False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so an instance prints as its template id, for example "12".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#Region "Overridable Properties and Methods"


    '****************************************************************
    ''' <summary>
    ''' This will render a short description of the record to be rendered in RadGrid columns or rendered in comboboxes etc.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty at the length check, so no separator is added and the
            ' result is only the template id text. A row with ProductionPlanTemplateId 12 gives
            ' "12".
            Dim desc As New StringBuilder

            If desc.Length > 0 Then
                desc.Append(", ")
            End If
            desc.Append(ProductionPlanTemplateId.ToString)

            Return desc.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string for this class.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the identity column. DisplayMember returns
    ''' the template id column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ProductionPlanTemplateToGrader.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base implementation. It adds no table-specific state.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads 0 when the key column holds DBNull, and OpenRecord, Clone and the RecordData setter
    ''' all treat 0 as "no saved id". The setter stores DBNull for Nothing or DBNull, and stores any
    ''' other value as given.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId)) Then
                Return 0
            Else
                Return mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId) = DBNull.Value
            Else
                mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId) = Value
            End If
        End Set
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' The getter converts the column's Object value to Integer implicitly, so a DBNull in the
    ''' column would throw InvalidCastException. New rows default to 0, which ValidateRecord rejects
    ''' as "not specified".
    ''' </summary>
    <DisplayName("Production Plan Template"), RadPropertyKey("[dbo].[ProductionPlanTemplateToGrader]", ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateId),
    Required(ErrorMessage:="Production Plan Template is required"), UIHint("DDLProductionPlanTemplates"), RadListFilter(True, 0)>
    Public Property ProductionPlanTemplateId() As Integer
        Get
            Return mDataRow(ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the related template. On first access it creates the object on the same system
    ''' arguments and transaction and calls AddNew. After that, the cached object is reused while
    ''' its ID equals ProductionPlanTemplateId. A value of -1 resets it with AddNew, and any other
    ''' value reopens it. For example, if ProductionPlanTemplateId becomes 7, the next read opens
    ''' template 7, and later reads with 7 return the cached object without a query.
    ''' </summary>
    Public ReadOnly Property ProductionPlanTemplate As BusinessObjects.ProductionPlanTemplate
        Get
            If _productionPlanTemplate Is Nothing Then
                _productionPlanTemplate = New BusinessObjects.ProductionPlanTemplate(mSysArgs, mDbTransaction)
                _productionPlanTemplate.AddNew()
            End If

            With _productionPlanTemplate
                If CInt(.ID) <> Me.ProductionPlanTemplateId Then
                    If Me.ProductionPlanTemplateId = -1 Then
                        .AddNew()
                    Else

                        Dim mr As IMethodResult = .OpenRecord(Me.ProductionPlanTemplateId)

                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The With block keeps its own reference, so .ClassNameAsWords on the
                            ' next line still reads the failed object after the field is cleared.
                            ' The cleared field makes the next access start from a fresh object.
                            _productionPlanTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If

                    End If
                End If
            End With
            Return _productionPlanTemplate
        End Get
    End Property

    ''' <summary>
    ''' The column default is -1, set in mDataTableInit, so a newly added record reads -1 until a
    ''' grader is assigned. ValidateRecord only treats 0 as "not specified".
    ''' </summary>
    <DisplayName("Grader"), RadPropertyKey("[dbo].[ProductionPlanTemplateToGrader]", ProductionPlanTemplateToGrader.FieldNames.GraderId),
    Required(ErrorMessage:="Grader is required"), UIHint("DDLGraders"), RadListFilter(True, 0)>
    Public Property GraderId() As Integer
        Get
            Return mDataRow(ProductionPlanTemplateToGrader.FieldNames.GraderId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(ProductionPlanTemplateToGrader.FieldNames.GraderId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy-load pattern as ProductionPlanTemplate. The cached Grader is reused while
    ''' its ID equals GraderId, reset with AddNew for -1, and reopened otherwise. A failed open
    ''' clears the cache and throws ApplicationException carrying the provider's error message.
    ''' </summary>
    Public ReadOnly Property Grader As Grader
        Get
            If _grader Is Nothing Then
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If

            With _grader
                If CInt(.ID) <> Me.GraderId Then
                    If Me.GraderId = -1 Then
                        .AddNew()
                    Else

                        Dim mr As IMethodResult = .OpenRecord(Me.GraderId)

                        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                            _grader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If

                    End If
                End If
            End With
            Return _grader
        End Get
    End Property

    ''' <summary>
    ''' The setter maps Nothing, which is Date.MinValue, to Constants.EmptyDateValue. It then sets
    ''' RecordIsDeleted to True for any other value, so assigning a real date marks the in-memory
    ''' record deleted and clearing it undoes that. The getter converts the stored value directly,
    ''' without a DBNull check.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[ProductionPlanTemplateToGrader]", ProductionPlanTemplateToGrader.FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(ProductionPlanTemplateToGrader.FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(ProductionPlanTemplateToGrader.FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing, which is Date.MinValue, while the column holds DBNull. AddNew fills the
    ''' column with DateTime.Now, but neither the INSERT column list nor the save parameters in this
    ''' class write it.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[ProductionPlanTemplateToGrader]", ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' After each successful save, SaveRecord reloads this from the command's output parameter. The
    ''' UPDATE WHERE clause and IsTimeStampCurrent compare it, so a stale value makes the next
    ''' update fail as a concurrency conflict.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[ProductionPlanTemplateToGrader]", ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value As Byte())
            mDataRow(ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region "AddNew,Clone,Delete,RecordExists,Open,Save Region"

#Region " AddNew Interface "

    ''' <summary>
    ''' Resets the object to an unsaved record. A fresh row is created first, taking the column
    ''' defaults (key 0, template 0, grader -1), and only then are CreatedDateTime and DeletedDate
    ''' overwritten. mbIsNew True makes the next save an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()

        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False
        MyBase.mDataRow = MyBase.CreateDataRow
        MyBase.mDataRow(ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime) = DateTime.Now
        MyBase.mDataRow(ProductionPlanTemplateToGrader.FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

#End Region


#Region " Clone Interface "

    ''' <summary>
    ''' Keeps every current field value but zeroes the key and marks the record new, so the next
    ''' SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent, because the INSERT uses
    ''' an output-only timestamp parameter.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId) = 0
    End Sub

#End Region

#Region " RecordExists Interface "

    ''' <summary>
    ''' Forwards caller-built filters to the base implementation unchanged.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns False for DBNull without a query. Otherwise it filters on the key alone, with the
    ''' default deleted-date parameter cleared, and delegates to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .ClearFilterParameters()
            .ID = value
        End With
        Return Me.RecordExists(args)

    End Function

#End Region

#Region " InitDataRow Interface "

    ''' <summary>
    ''' A throwaway instance supplies a blank row that carries this class's column defaults from
    ''' mDataTableInit. The base overload receives the caller's row, that blank row and the column
    ''' list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim mInternalTable As New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
        Dim mInternalRow As DataRow = mInternalTable.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, mInternalRow, FieldNames.ToArray)

    End Sub
    ''' <summary>
    ''' Forwards to the base generic lookup, with the id typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region

#Region " GetFieldNames Interface "

    ''' <summary>
    ''' Returns the same column array that FieldNames.ToArray builds.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

#End Region

#Region " OpenRecord Interface "

    ''' <summary>
    ''' An id of 0 returns SoftError without querying, and CInt(Nothing) is also 0. A DBNull value
    ''' throws InvalidCastException in CInt. The filter is cleared before Id is set, so a record
    ''' with a deleted date can still be opened, and ReActivateRecord depends on that.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.SoftError, "Unable to open record where Id has not been specified.")

        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(args)

    End Function
    ''' <summary>
    ''' Forwards to the base overload, which loads the matching row into this instance.
    ''' </summary>
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region " Save Region "


#Region " SaveRecord Interface "

    ''' <summary>
    ''' Forwards to the base parameterless SaveRecord.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action, Added or Changed, is fixed from mbIsNew before anything runs, because mbIsNew is
    ''' cleared later. On IIS and IIS-simulator clients the provider saves the whole object, so none
    ''' of the local validation, timestamp refresh or AcceptChanges steps below run there.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim m As New MethodResult
        Dim Action As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            Action = IObjectEvents.zalbeRexAction.Added
        Else
            Action = IObjectEvents.zalbeRexAction.Changed

        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                Dim tm As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tm.ErrorMessage) Then
                    If broadCastEvents = True Then
                        Broadcast(Action, Me.ID)
                    End If
                    tm.Result = IMethodResult.MethodResultStatus.OK
                Else
                    tm.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return tm
        End Select

        ' Field checks run first, then the database timestamp check appends its error to the same
        ' list. Any error returns without writing. A record with no changes still passes through
        ' both checks before the early OK return.
        Dim errors As List(Of IValidateRecordResult)

        ' Cleared at the start of each save. It is set True only when the write touches no row.
        Me.ReOpenRequired = False
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            'Saves to the DB
            Try
                ' Builds the INSERT or UPDATE command, depending on whether the record is new, and
                ' then adds the shared parameters.
                Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                Dim i As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                ' For an update, zero means no row matched both the old id and the loaded
                ' timestamp. The row was changed or removed after this object read it, so nothing
                ' is written and the caller has to reopen.
                If i = 0 Then
                    'The record has been/is being deleted or amended by another user
                    Me.ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                End If


                ' A new record takes its id from the ReturnId output, which the INSERT batch fills
                ' from SCOPE_IDENTITY(). The fresh timestamp is copied back so that the next
                ' update's WHERE clause matches.
                If mbIsNew = True Then
                    mDataRow(FieldNames.ProductionPlanTemplateToGraderId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                End If

                ' The audit runs before AcceptChanges, while the DataRow still holds both its
                ' original and its current values.
                SaveRecordAudit(Action)

                'Move New values to Original Values
                mDataRow.AcceptChanges()

                If broadCastEvents = True Then
                    Broadcast(Action, Me.ID)
                End If

                ' OldId feeds @WhereId in the next UPDATE, so it must follow the saved id.
                ' Clearing mbIsNew makes the next save an update.
                Me.OldId = Me.ID
                mbIsNew = False

                m.Result = IMethodResult.MethodResultStatus.OK

            Catch ee As Exception
                ' On any exception the row is not accepted and mbIsNew keeps its value, so calling
                ' SaveRecord again repeats the same insert or update.
                m = New MethodResult("Error Saving Production Plan Template To Grader", ee)
            End Try
            Return m
        End If

    End Function

#End Region

    ''' <summary>
    ''' Syncs the grader links of one template, with parentId as the template id. Example: parent 4,
    ''' checked {2,5}, unchecked {7}. Pairs (4,2) and (4,5) are inserted if absent, and (4,7) is
    ''' deleted if present. This instance is reused as the scratch record, so its current contents
    ''' are overwritten. The first failed save or delete is returned, and the changes already made
    ''' stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                Dim tm As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, tm.ErrorMessage) Then
                    tm.Result = IMethodResult.MethodResultStatus.OK
                Else
                    tm.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return tm
        End Select

        'If this table is a dependant of the parent and does not contain any additional data this method needs to delete the child records
        Dim deleteForeignKeyValue As Integer = parentId
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments

        With args
            For i As Integer = 0 To checkedValues.Length - 1
                Dim value As Integer = checkedValues(i)
                'See if record exists
                args.ClearFilterParameters()
                ' ClearFilterParameters runs for every value, so each lookup matches on the
                ' template and grader ids alone, including rows that carry a deleted date.
                args.ProductionPlanTemplateId("=") = deleteForeignKeyValue
                args.GraderId("=") = value
                'If record does not exist then add it
                If RecordExists(args) = False Then
                    ' The record is saved with broadcast off, and each insert starts from AddNew
                    ' so that it gets a fresh key.
                    Me.AddNew()
                    Me.ProductionPlanTemplateId = deleteForeignKeyValue
                    Me.GraderId = value
                    Dim mr As IMethodResult = Me.SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim value As Integer = unCheckedValues(i)
                'See if record exists
                args.ClearFilterParameters()
                args.ProductionPlanTemplateId("=") = deleteForeignKeyValue
                args.GraderId("=") = value
                'If record does exists then delete it
                If RecordExists(args) = True Then
                    ' Once set, EnforceDelete stays True on this instance after the loop. That
                    ' changes how later DeleteRecord and GetDeleteFilterArguments calls on this
                    ' same object behave.
                    Me.EnforceDelete = True
                    ' Deletes by the same template and grader filter, without broadcasting and
                    ' with warnings ignored.
                    Dim mr As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' Passes straight through to the base HasChanges, which SaveRecord uses to skip writing an
    ''' unchanged record.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


#Region " SaveRecord Database Methods "

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function


    ''' <summary>
    ''' Writes the template, grader and deleted date only, leaving the key and timestamp to the
    ''' database. The trailing SELECT, run in the same batch, reads the new identity and its
    ''' timestamp into the ReturnId and ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim myInsertCMD As StringBuilder = New StringBuilder
        myInsertCMD.Append("INSERT INTO [dbo].[ProductionPlanTemplateToGrader](")
        myInsertCMD.Append(ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME)
        myInsertCMD.Append(", " & FieldNames.GraderId)
        myInsertCMD.Append(", " & FieldNames.DeletedDate)

        myInsertCMD.Append(") VALUES(")
        myInsertCMD.Append(" @ProductionPlanTemplateId")
        myInsertCMD.Append(", @GraderId")
        myInsertCMD.Append(", @DeletedDate")
        myInsertCMD.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanTemplateToGrader] WHERE ProductionPlanTemplateToGraderId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(myInsertCMD.ToString)
    End Function
    ''' <summary>
    ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both OldId
    ''' and the loaded timestamp, and the trailing SELECT reads back the timestamp the update
    ''' produced. SaveRecord treats an update that matches no row as a concurrency conflict.
    ''' </summary>
    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim myUpdateCMD As StringBuilder = New StringBuilder
        myUpdateCMD.Append("UPDATE [dbo].[ProductionPlanTemplateToGrader] SET ")
        myUpdateCMD.Append(SaveRecordUpdateSQLGet)
        myUpdateCMD.Append(" WHERE ProductionPlanTemplateToGraderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        myUpdateCMD.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanTemplateToGrader] WHERE ProductionPlanTemplateToGraderId=@WhereId")

        Dim myUpdateCMDObj As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(myUpdateCMD.ToString)

        ' @WhereId uses OldId rather than ID, so changing ID in memory does not change which row
        ' is updated.
        myDb.AddInParameter(myUpdateCMDObj, "WhereId", DbType.Int32, Me.OldId)

        Return myUpdateCMDObj
    End Function
    ''' <summary>
    ''' Parameter names come from DISPLAY_FIELDNAME and FieldNames, and they must match the @
    ''' placeholders in both SQL texts. The cast to SqlCommand makes this method work only with
    ''' SqlClient commands; any other provider throws InvalidCastException.
    ''' </summary>
    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME, DbType.Int32, Me.ProductionPlanTemplateId)
        myDb.AddInParameter(myDbCommand, ProductionPlanTemplateToGrader.FieldNames.GraderId, DbType.Int32, Me.GraderId)
        myDb.AddInParameter(myDbCommand, ProductionPlanTemplateToGrader.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' On insert the timestamp is output only. On update it is both sent for the WHERE
        ' comparison and returned with the new value.
        Dim p As SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' Added for both commands. The INSERT fills it from SCOPE_IDENTITY(), and the UPDATE batch
        ' fills it from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

#End Region

#End Region

#End Region

#Region " ValidateRecord Interface "

    ''' <summary>
    ''' Only a value of exactly 0 counts as "not specified". A freshly added record with no template
    ''' set fails the first check because its column default is 0.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If Me.ProductionPlanTemplateId = 0 Then
            errors.Add(New ValidateRecordResult(ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME, "Production Plan Template must be specified."))
        End If

        If Me.GraderId = 0 Then
            errors.Add(New ValidateRecordResult(ProductionPlanTemplateToGrader.FieldNames.GraderId, "Grader must be specified."))
        End If

        Return errors
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Overridable hook for checks that need the database. It appends to the caller's list rather
    ''' than returning a new list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '---- any other validation that requires the database ----
        If Not IsTimeStampCurrent() Then
            ' Added when IsTimeStampCurrent reports that the stored row no longer carries this
            ' object's timestamp.
            errors.Add(New ValidateRecordResult(ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent Interface "

    ''' <summary>
    ''' Filters on OldId and the loaded timestamp, with the default deleted-date parameter cleared,
    ''' and lets the base decide whether that row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .ClearFilterParameters()
            .ID = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(args)

    End Function

#End Region

#Region " DeleteRecord Interface "

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes this
    ''' check, and Nothing throws NullReferenceException. Non-IIS clients open the record into this
    ''' instance first, replacing its current contents, then run DeleteRecordOK, DeleteChildren and
    ''' the delete command in that order, stopping at the first non-OK result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SoftError, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductionPlanTemplateToGraderId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                Dim tm As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, tm.ErrorMessage) Then
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    tm.Result = IMethodResult.MethodResultStatus.OK
                Else
                    tm.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return tm
        End Select

        Dim mr As IMethodResult

        Try


            mr = OpenRecord(value)
            ' And binds tighter than AndAlso, so the server date is fetched only after a
            ' successful open, and it is fetched even when EnforceDelete is set. A record whose
            ' DeletedDate is already earlier than the server date returns OK without further work,
            ' unless EnforceDelete is on.
            If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If


            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If

            ' The check is always called with ignoreWarnings True here, whatever the caller
            ' passed.
            mr = DeleteRecordOK(value, True)

            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If

            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                Return mr
            End If
            'Now delete everything----------------------------------

            Dim args As New ProductionPlanTemplateToGrader.FilterArguments
            ' The filter is cleared so that the key alone identifies the row passed to the base
            ' CreateDeleteDbCommand.
            With args

                .ClearFilterParameters()
                .Id = value

                Using Command As DbCommand = CreateDeleteDbCommand(args)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, Command)
                End Using
            End With

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents = True Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ee As Exception
            ' SqlExceptions with this Number get their message from
            ' CreateForeignKeyConstraintErrorMessage. Any other exception is wrapped with the
            ' generic delete text.
            If TypeOf ee Is SqlClient.SqlException AndAlso DirectCast(ee, SqlClient.SqlException).Number = 547 Then
                ' Error 547 is the SQL Server constraint-violation number.
                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ee.Message), ee)
            End If
            Return New MethodResult("Error Deleting 'Production Plan Template To Grader' Record: " & ee.Message, ee)
        End Try

    End Function

    ''' <summary>
    ''' On non-IIS clients, errors take precedence over warnings. ignoreWarnings returns a fresh OK
    ''' result. A warning without ignoreWarnings returns m still marked SoftError, so the caller can
    ''' ask whether to continue. Any check added to this method should fill m.ErrorMessage or
    ''' m.WarningMessage before the tests below.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        'This method is called prior to record being deleted

        'This is a chance to check other places impacted by the delete for foreign keys etc.
        'It could also be used to provoke warning messages asking if the user wants to continue
        'or to perform cascading deletes.

        'Errors are trapped by method that calls this

        Dim m As New MethodResult(IMethodResult.MethodResultStatus.SoftError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.OK
                Else
                    m.Result = IMethodResult.MethodResultStatus.SoftError
                End If
                Return m
        End Select

        Dim classnameSingular As String = Me.ClassNameAsWords

        If Len(m.ErrorMessage) > 0 Then
            Return m

        Else
            If ignoreWarnings = True Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            Else
                If Len(m.WarningMessage) > 0 Then
                    Return m
                Else
                    m.Result = IMethodResult.MethodResultStatus.OK
                    Return m
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Delegates to the base overload, passing a new instance of this class to do the work.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductionPlanTemplateToGrader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new filter still carries its constructor's default deleted-date parameter, which decides
    ''' the rows it matches. No events are broadcast, and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' This table has no dependent records to remove, so it reports OK. DeleteRecord still calls it
    ''' between DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ee As Exception
            Return New MethodResult("Error deleting child records for Production Plan Template To Grader", ee)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the default deleted-date parameter is dropped, so rows that already
    ''' carry a deleted date also match. Otherwise the default is kept.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductionPlanTemplateToGrader.FilterArguments
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        If EnforceDelete = True Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Targets every link of one template, using the same default-filter rule that
    ''' GetDeleteFilterArguments applies.
    ''' </summary>
    Public Function DeleteRecordsByProductionPlanTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As ProductionPlanTemplateToGrader.FilterArguments = GetDeleteFilterArguments()
        args.ProductionPlanTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Targets every link of one grader, using the same default-filter rule as the template
    ''' version.
    ''' </summary>
    Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As ProductionPlanTemplateToGrader.FilterArguments = GetDeleteFilterArguments()
        args.GraderId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region " ReActivateRecord Interface "

    ''' <summary>
    ''' Uses a separate instance so that this object's row is left untouched. OpenRecord clears its
    ''' filter, so the deleted row can load. The one-minute-earlier date is taken before DeletedDate
    ''' is cleared. Example: deleted at 10:30 gives 10:29 for child reactivation. Setting
    ''' EmptyDateValue also sets RecordIsDeleted to False before the save. Any failure throws
    ''' ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If ProductionPlanTemplateToGrader.FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim chartered As New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
        Dim m As IMethodResult = chartered.OpenRecord(value)
        If m.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(m.ErrorMessage)
        End If

        Dim dt As Date = chartered.DeletedDate.AddMinutes(-1)
        chartered.DeletedDate = Constants.EmptyDateValue
        m = chartered.SaveRecord()
        If m.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(m.ErrorMessage)
        End If

        'Repopulate Child Tables
        Me.ReActivateChildRecords(value, dt)

    End Sub

    ''' <summary>
    ''' No child tables are re-activated for this link table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region " Fetch & List Interface "

    ''' <summary>
    ''' Passes a new FilterArguments, so only the constructor's default deleted-date parameter
    ''' applies.
    ''' </summary>
    Public Overloads Function ProductionPlanTemplateToGraders() As IQueryable(Of ProductionPlanTemplateToGrader)

        Return ProductionPlanTemplateToGraders(New ProductionPlanTemplateToGrader.FilterArguments)

    End Function

    ''' <summary>
    ''' Each result row is loaded into its own new instance on the same system arguments and
    ''' transaction. The IQueryable wraps an in-memory array, so LINQ operators applied to it run in
    ''' memory rather than in SQL.
    ''' </summary>
    Private Overloads Function ProductionPlanTemplateToGraders(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductionPlanTemplateToGrader)

        Dim recordsList As New List(Of ProductionPlanTemplateToGrader)

        Dim dt As DataTable
        Dim pTable As ProductionPlanTemplateToGrader
        Dim sql As String = "SELECT  ProductionPlanTemplateToGraderId, ProductionPlanTemplateId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanTemplateToGrader]"
        Dim where As String = String.Empty

        Using myCMD As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCMD)
        End Using

        For Each row As DataRow In dt.Rows
            pTable = New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
            pTable.OpenRecordByDataRow(row)
            recordsList.Add(pTable)
        Next

        Return recordsList.ToArray.AsQueryable

    End Function
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New ProductionPlanTemplateToGrader.FilterArguments)
    End Function

    ''' <summary>
    ''' LIST_SQL returns the key and the template id under the [Production Plan Template] caption.
    ''' LIST_SQL_ORDER_BY sorts by template id.
    ''' </summary>
    Const LIST_SQL As String = "SELECT ProductionPlanTemplateToGraderId, ProductionPlanTemplateId As [Production Plan Template] FROM [dbo].[ProductionPlanTemplateToGrader]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanTemplateId"

    ''' <summary>
    ''' IIS and IIS-simulator clients get the provider's table. Otherwise only an empty
    ''' OptionalStringArgument is accepted, and VB string comparison treats Nothing as equal to "",
    ''' so Nothing is also accepted. Any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim q As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument

            Case ""
                q = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using MyCMD As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, q, where, orderBy, groupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyCMD)
        End Using
    End Function


    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New ProductionPlanTemplateToGrader.FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps links whose template row is absent, showing a null code for them.
    ''' The rows are sorted by template code, and only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim cmdSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                orderBySQL = ""
                cmdSQL = "SELECT  " _
  & "[dbo].[ProductionPlanTemplateToGrader].ProductionPlanTemplateToGraderId As [ID], " _
    & "[dbo].[ProductionPlanTemplate].ProductionPlanTemplateCode AS [Production Plan Template]" _
  & " FROM [dbo].[ProductionPlanTemplateToGrader] " _
      & " LEFT OUTER JOIN [dbo].[ProductionPlanTemplate] ON [dbo].[ProductionPlanTemplateToGrader].ProductionPlanTemplateId = [dbo].[ProductionPlanTemplate].ProductionPlanTemplateId"
                orderBySQL = " ORDER BY dbo.ProductionPlanTemplate.ProductionPlanTemplateCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, cmdSQL, whereSQL, orderBySQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Call this method to test if the record values in the row are unique
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns>
    ''' Return true if it is unique
    ''' </returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Starts from an empty list and lets the base GetMappedFieldNames supply the columns whose
        ' combined values must be unique within datTable.
        Dim fieldNames() As String = {}

        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in whatever order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, which carries the default
    ''' deleted-date parameter. Both joins are INNER JOINs, so links whose template or grader row is
    ''' absent are left out. orderBySql from the caller is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New ProductionPlanTemplateToGrader.FilterArguments
        End If

        Dim cmdSQL As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                cmdSQL = "SELECT " _
                    & "[dbo].[ProductionPlanTemplateToGrader].ProductionPlanTemplateToGraderId AS [ID], " _
     & "[dbo].[ProductionPlanTemplate].ProductionPlanTemplateId, " _
& "[dbo].[ProductionPlanTemplate].ProductionPlanTemplateCode AS [Production Plan Template], " _
& "[dbo].[Grader].GraderId, " _
& "[dbo].[Grader].GraderDescription AS [Grader], " _
& "[dbo].[ProductionPlanTemplateToGrader].DeletedDate AS [Deleted Date], " _
     & "[dbo].[ProductionPlanTemplateToGrader].ConcurTimeStamp AS [Concur Time Stamp] " _
   & "FROM [dbo].[ProductionPlanTemplateToGrader] " _
    & " INNER JOIN dbo.[ProductionPlanTemplate] ON [dbo].[ProductionPlanTemplateToGrader].[ProductionPlanTemplateId] = dbo.[ProductionPlanTemplate].[ProductionPlanTemplateId]" _
     & " INNER JOIN dbo.[Grader] ON [dbo].[ProductionPlanTemplateToGrader].[GraderId] = dbo.[Grader].[GraderId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchList(filterArgs, cmdSQL, whereSql, orderBySql, groupBy)

    End Function


    ''' <summary>
    ''' Only IIS and IIS-simulator clients get a result here, from the provider. Every fetch name
    ''' throws SystemException for other clients.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function

    ''' <summary>
    ''' For non-IIS clients no method names are handled. The method returns False and explains why
    ''' in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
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
    ''' For non-IIS clients the DataSet overload handles no names either. It returns False with the
    ''' name in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientType_IIS, ISystemArguments.ClientTypeIndex.ClientType_IISSimulator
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
    ''' Passes Nothing rather than a new FilterArguments, so no default deleted-date parameter is
    ''' supplied. Torvovia.Core.Data.CreateCommand decides how a Nothing filter is treated.
    ''' </summary>
    Public Overloads Function ListAsProductionPlanTemplateToGraders() As List(Of ProductionPlanTemplateToGrader)

        Return ListAsProductionPlanTemplateToGraders(Nothing)

    End Function

    ''' <summary>
    ''' Uses the same load loop as ProductionPlanTemplateToGraders but returns a List, which callers
    ''' can modify.
    ''' </summary>
    Private Overloads Function ListAsProductionPlanTemplateToGraders(ByVal filterArgs As IFilterArguments) As List(Of ProductionPlanTemplateToGrader)

        Dim recordsList As New List(Of ProductionPlanTemplateToGrader)

        Dim dt As DataTable
        Dim pTable As ProductionPlanTemplateToGrader
        Dim sql As String = "SELECT  ProductionPlanTemplateToGraderId, ProductionPlanTemplateId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanTemplateToGrader]"
        Dim where As String = String.Empty

        Using myCMD As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCMD)
        End Using

        For Each row As DataRow In dt.Rows
            pTable = New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
            pTable.OpenRecordByDataRow(row)
            recordsList.Add(pTable)
        Next

        Return recordsList

    End Function
    ''' <summary>
    ''' Matches one template's links whose DeletedDate is on or after deletedDate. Passing today's
    ''' date, for example, returns links with a deleted date of today or later.
    ''' </summary>
    Public Function ProductionPlanTemplateToGradersByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductionPlanTemplateId("=") = value

            Return ProductionPlanTemplateToGraders(args)
        End With
    End Function
    Public Function ListAsDataTableByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductionPlanTemplateId("=") = value

            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsProductionPlanTemplateToGradersByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductionPlanTemplateId("=") = value

            Return ListAsProductionPlanTemplateToGraders(args)
        End With
    End Function

    Public Function FetchListForComboControlByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductionPlanTemplateId("=") = value

            Return FetchListForComboControl(args)
        End With
    End Function

    ''' <summary>
    ''' Same as the template version, but keyed on GraderId.
    ''' </summary>
    Public Function ProductionPlanTemplateToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value

            Return ProductionPlanTemplateToGraders(args)
        End With
    End Function
    Public Function ListAsDataTableByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value

            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsProductionPlanTemplateToGradersByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value

            Return ListAsProductionPlanTemplateToGraders(args)
        End With
    End Function

    Public Function FetchListForComboControlByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value

            Return FetchListForComboControl(args)
        End With
    End Function

    ''' <summary>
    ''' Filters on the deleted date alone, using the same "&gt;=" rule as the other helpers.
    ''' </summary>
    Public Function ProductionPlanTemplateToGradersByDeletedDate(ByVal value As Date) As IQueryable(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = value

            Return ProductionPlanTemplateToGraders(args)
        End With
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = value

            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsProductionPlanTemplateToGradersByDeletedDate(ByVal value As Date) As List(Of ProductionPlanTemplateToGrader)
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = value

            Return ListAsProductionPlanTemplateToGraders(args)
        End With
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = value

            Return FetchListForComboControl(args)
        End With
    End Function

#End Region

#Region " Record Count Interface "

    ''' <summary>
    ''' Counts with the same two filters that the template list helpers use, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByProductionPlanTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ProductionPlanTemplateId("=") = value

            Return RecordCount(args)
        End With
    End Function
    Public Function RecordCountByGraderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value

            Return RecordCount(args)
        End With
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New ProductionPlanTemplateToGrader.FilterArguments
        With args
            .DeletedDate(">=") = value

            Return RecordCount(args)
        End With
    End Function

#End Region

#Region "New Methods"

#Region " New Method Interfaces "

    ''' <summary>
    ''' Every constructor forwards to the matching base constructor. NewCommon below adds this
    ''' class's settings on top of the base initialisation.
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

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region " NewCommon Interface "

    ''' <summary>
    ''' Base initialisation runs first. Setting the class name and UsesDeletedDate afterwards keeps
    ''' the base from resetting them.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ProductionPlanTemplateToGrader.ClassNameToText
        MyBase.UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect Interface "

    ''' <summary>
    ''' Returns the select text from FieldNames, whose columns match ToArray and mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return ProductionPlanTemplateToGrader.FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData Interface "

    ''' <summary>
    ''' The setter creates a row if none exists and copies the dictionary into it. Only after that
    ''' copy does it derive OldId, mbIsNew and RecordIsDeleted from the copied values. Example: a
    ''' dictionary with key 15 gives OldId 15 and mbIsNew False, so the next save updates row 15.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(MyBase.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If MyBase.mDataRow Is Nothing Then
                MyBase.NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, MyBase.mDataRow)
            MyBase.OldId = Me.Id
            MyBase.mbIsNew = CType(MyBase.mDataRow(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId), Integer) = 0
            MyBase.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region

#Region " mDataTable Init "

    ''' <summary>
    ''' These defaults are what AddNew and the ID getter see on a fresh row: key 0, template 0,
    ''' grader -1, deleted date EmptyDateValue, and created date DBNull until AddNew sets it. The
    ''' column order matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                Dim c As DataColumn

                c = New DataColumn(ProductionPlanTemplateToGrader.FieldNames.ProductionPlanTemplateToGraderId, GetType(Integer))
                c.DefaultValue = 0
                .Add(c)

                c = New DataColumn(ProductionPlanTemplateToGrader.DISPLAY_FIELDNAME, GetType(Integer))
                c.DefaultValue = 0
                .Add(c)

                c = New DataColumn(ProductionPlanTemplateToGrader.FieldNames.GraderId, GetType(Integer))
                c.DefaultValue = -1
                .Add(c)

                c = New DataColumn(ProductionPlanTemplateToGrader.FieldNames.DeletedDate, GetType(Date))
                c.DefaultValue = Constants.EmptyDateValue
                .Add(c)

                c = New DataColumn(ProductionPlanTemplateToGrader.FieldNames.CreatedDateTime, GetType(Date))
                .Add(c)

                c = New DataColumn(ProductionPlanTemplateToGrader.FieldNames.ConcurTimeStamp, GetType(Byte()))
                c.DefaultValue = Nothing
                .Add(c)

            End With
        End With

    End Sub

#End Region

#End Region


End Class
