' Maps one row of the PackrunInvoiceThroughputLine table onto the base class's mDataRow and
' exposes its columns as typed properties, plus lazily loaded related records for the period,
' packrun, product, unit of measure and charge type. Rows get into mDataRow through AddNew,
' OpenRecord, RecordData or OpenRecordByDataRow, and the save, delete and list methods then work
' from that row, OldId, mbIsNew and EnforceDelete. For desktop and web-desktop clients, saving,
' deleting, checked-list saves, grid lists, data sets and generic operations go to
' DalvaVanProvider; other clients build and run SQL here. Updates match on OldId and
' ConcurTimeStamp, and the stamp is read back after every insert or update. Deleting removes a
' line's components first, and reactivating a line also reactivates components whose DeletedDate
' falls from one minute before the line's own onward. The nested FilterArguments builds the column
' filters that the list, count and delete methods pass to the base class.
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.BusinessObjects.PackrunInvoicePeriod
Imports DorleZa.BusinessObjects.Packrun
Imports DorleZa.BusinessObjects.Product
Imports DorleZa.BusinessObjects.UnitOfMeasure
Imports DorleZa.BusinessObjects.PackrunChargeType
Imports DorleZa.BusinessObjects.PackrunInvoiceThroughputLineComponent
Imports DorleZa.BusinessObjects.Variety
Imports DorleZa.BusinessObjects.Grade

<DataContract()>
Partial Public Class PackrunInvoiceThroughputLine
    Inherits BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' One constant does several jobs: it is the period foreign-key column, the find and display
    ''' member, the insert and update parameter name and the filter column. Changing it renames all
    ''' of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunInvoicePeriodId"
    Public Const ClassNameToText As String = "Packrun Invoice Throughput Line"
    Public Const TABLE_NAME As String = "[dbo].[PackrunInvoiceThroughputLine]"

    ''' <summary>
    ''' ListAsDataTable uses this only for non-desktop clients with an empty OptionalStringArgument.
    ''' There is no join, so the "Packrun Invoice Period" column holds the raw period id rather than
    ''' a period label.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunInvoiceThroughputLineId, PackrunInvoicePeriodId As [Packrun Invoice Period] FROM [dbo].[PackrunInvoiceThroughputLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunInvoicePeriodId"

#End Region

#Region " Event Declarations "
#End Region

#Region " Protected Variables "
#End Region

#Region " Public Variables "

    ' *****************************************
    ' * Dimension your Public Variables below *
    ' *****************************************

    Public SkipDbUniquesness As Boolean

#End Region

#Region " Private Variables "

    ' ********************************
    ' * Dimension your Variables     *
    ' * below to contain any Foreign *
    ' * Keys that may be used.       *
    ' ********************************

    Private _packrunInvoicePeriod As DorleZa.BusinessObjects.PackrunInvoicePeriod
    ''' <summary>
    ''' Each of these fields, and the period field just above, caches the related record for one
    ''' foreign key. The matching read-only property fills it on first use, reuses it while its ID
    ''' matches the key, and sets it back to Nothing when an open fails.
    ''' </summary>
    Private _packrun As DorleZa.BusinessObjects.Packrun
    Private _product As DorleZa.BusinessObjects.Product
    Private _unitOfMeasure As DorleZa.BusinessObjects.UnitOfMeasure
    Private _packrunChargeType As DorleZa.BusinessObjects.PackrunChargeType

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The constructors only pass their arguments to the base. The system arguments and transaction
    ''' come back as mSysArgs and mDbTransaction, which every related object, child and list item
    ''' created here receives, so their queries run in the same transaction.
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

    ''' <summary>
    ''' UsesDeletedDate is set for the base class. This class itself tracks deletion through the
    ''' DeletedDate column, as the DeletedDate setter, AddNew, RecordData and DeleteRecord show.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Properties "


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Displayable Description of this class
    ''' </summary>
    ''' <value>Displayable Description of this class</value>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' The string form of a line is its period id, so a line in period 17 prints as "17".
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the separator step adds nothing and the result is only
            ' the period id text. Every line in the same period therefore gets the same
            ' description.
            Dim bRtn As New StringBuilder
            If bRtn.Length > 0 Then bRtn.Append(", ")
            bRtn.Append(PackrunInvoicePeriodId.ToString)
            Return bRtn.ToString
        End Get
    End Property

    ''' <summary>
    ''' Property returning the Field to find a record.
    ''' </summary>
    ''' <value>Primary Key</value>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Both FindMember and DisplayMember name the period id column, not the primary key, so
            ' finding and displaying go by period.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The identity column: inserts fill it from SCOPE_IDENTITY, and updates match it
            ' through @WhereId, which comes from OldId.
            Return "PackrunInvoiceThroughputLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunInvoiceThroughputLineId"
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
            ' The override adds nothing, so any update tracking comes from the base class.
            Return MyBase.ObjectHasBeenUpdated

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Get
    End Property

#Region " DataRow Properties "

    Public Overrides Property [ID]() As Object
        Get
            ' A DBNull key reads as 0, the value OpenRecord refuses and RecordData takes to mean a
            ' new record.
            If IsDBNull(mDataRow("PackrunInvoiceThroughputLineId")) Then Return 0
            Return mDataRow("PackrunInvoiceThroughputLineId")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are stored as DBNull rather than 0, but the getter still reads
            ' them back as 0.
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow("PackrunInvoiceThroughputLineId") = System.DBNull.Value
                Exit Property
            End If
            mDataRow("PackrunInvoiceThroughputLineId") = value
        End Set
    End Property

    <DisplayName("Packrun Invoice Period"), Required(ErrorMessage:="Packrun Invoice Period is required"), RadPropertyKey(TABLE_NAME, "PackrunInvoicePeriodId"), UIHint("DDLPackrunInvoicePeriods"), RadListFilter(True, 0)>
    Public Property PackrunInvoicePeriodId() As Integer
        Get
            ' CType throws if the column holds DBNull. mDataTableInit defaults the column to 0,
            ' which ValidateRecord rejects until a real period is set.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            ' The setter does not touch the cached _packrunInvoicePeriod. The next read of
            ' PackrunInvoicePeriod sees the changed id and reopens.
            mDataRow(DISPLAY_FIELDNAME) = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    ''' <summary>
    ''' On first use the resolver creates a blank instance with AddNew, then compares that
    ''' instance's ID with PackrunInvoicePeriodId on every read. A key of -1 gives a blank new
    ''' record; any other key is opened. For example, after the key changes from 5 to 8, the next
    ''' read opens record 8, and later reads run no query while the IDs stay equal.
    ''' </summary>
    Public ReadOnly Property PackrunInvoicePeriod() As PackrunInvoicePeriod
        Get
            If (_packrunInvoicePeriod Is Nothing) Then
                _packrunInvoicePeriod = New PackrunInvoicePeriod(mSysArgs, mDbTransaction)
                _packrunInvoicePeriod.AddNew()
            End If

            With _packrunInvoicePeriod
                If CType(.ID, Integer) <> PackrunInvoicePeriodId Then
                    If PackrunInvoicePeriodId = -1 Then
                        .AddNew()
                    Else
                        ' The related record is opened through mDbTransaction, so it sees rows
                        ' written earlier in the same transaction.
                        Dim rtn As IMethodResult = .OpenRecord(PackrunInvoicePeriodId)
                        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw so the next read starts again
                            ' from a blank instance. The With block still holds the old object, so
                            ' the message can read its ClassNameAsWords.
                            _packrunInvoicePeriod = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunInvoicePeriod
        End Get
    End Property

    <DisplayName("Packrun"), Required(ErrorMessage:="Packrun is required"), RadPropertyKey(TABLE_NAME, "PackrunId"), UIHint("DDLPackruns"), RadListFilter(True, 0)>
    Public Property PackrunId() As Integer
        Get
            ' Like the period id, this getter throws on DBNull. Its column default is -1, not 0.
            Return CType(mDataRow("PackrunId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunId") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as PackrunInvoicePeriod. PackrunId defaults to -1, so on a line fresh from
    ''' AddNew this property returns a blank new Packrun instead of opening a record.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If (_packrun Is Nothing) Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If

            With _packrun
                If CType(.ID, Integer) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(PackrunId)
                        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
                            _packrun = Nothing
                            ' Callers reading this property must allow for ApplicationException
                            ' when the stored PackrunId names a record that cannot be opened.
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    <DisplayName("Product"), Required(ErrorMessage:="Product is required"), RadPropertyKey(TABLE_NAME, "ProductId"), UIHint("DDLProducts"), RadListFilter(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return CType(mDataRow("ProductId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern. ProductId also defaults to -1, so an unset product gives a blank new
    ''' Product rather than a failed open.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If (_product Is Nothing) Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product
                If CType(.ID, Integer) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(ProductId)
                        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <DisplayName("Unit Of Measure"), Required(ErrorMessage:="Unit Of Measure is required"), RadPropertyKey(TABLE_NAME, "UnitOfMeasureId"), UIHint("DDLUnitOfMeasures"), RadListFilter(True, 0)>
    Public Property UnitOfMeasureId() As Integer
        Get
            Return CType(mDataRow("UnitOfMeasureId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("UnitOfMeasureId") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern. UnitOfMeasureId defaults to 0 rather than -1, so a new line does not take
    ''' the -1 branch here.
    ''' </summary>
    Public ReadOnly Property UnitOfMeasure() As UnitOfMeasure
        Get
            If (_unitOfMeasure Is Nothing) Then
                _unitOfMeasure = New UnitOfMeasure(mSysArgs, mDbTransaction)
                _unitOfMeasure.AddNew()
            End If

            With _unitOfMeasure
                If CType(.ID, Integer) <> UnitOfMeasureId Then
                    If UnitOfMeasureId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(UnitOfMeasureId)
                        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
                            _unitOfMeasure = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _unitOfMeasure
        End Get
    End Property

    <DisplayName("Quantity"), StringLength(12), Required(ErrorMessage:="Quantity is required"), RadPropertyKey(TABLE_NAME, "Quantity")>
    Public Property Quantity() As [Decimal]
        Get
            ' The column defaults to 0, and ValidateRecord treats 0 as not specified, so a zero
            ' quantity cannot be saved through the non-desktop SaveRecord path.
            Return CType(mDataRow("Quantity"), [Decimal])
        End Get
        Set(ByVal value As [Decimal])
            mDataRow("Quantity") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    <DisplayName("Rate"), StringLength(12), Required(ErrorMessage:="Rate is required"), RadPropertyKey(TABLE_NAME, "Rate")>
    Public Property Rate() As [Decimal]
        Get
            ' Rate is multiplied by Quantity in FetchPackagingDataForGrid. Like Quantity, a Rate
            ' of 0 fails ValidateRecord.
            Return CType(mDataRow("Rate"), [Decimal])
        End Get
        Set(ByVal value As [Decimal])
            mDataRow("Rate") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), RadPropertyKey(TABLE_NAME, "DeletedDate")>
    Public Property DeletedDate() As Date
        Get
            ' CType throws if the column holds DBNull. AddNew and the column default both put
            ' Constants.EmptyDateValue here, which marks a live record.
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is Date.MinValue, so assigning Nothing stores EmptyDateValue and
            ' undeletes the record. RecordIsDeleted is recomputed on every assignment: any other
            ' date, such as the server time, marks the record deleted.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull column returns Nothing, which for a Date is Date.MinValue. AddNew stamps
            ' Date.Now here, but the INSERT column list leaves this column out, so the insert does
            ' not write that value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As System.Byte()
        Get
            ' The row version used for optimistic concurrency. SaveRecord refreshes it from the
            ' command's output parameter after each save, and the next update sends it back in its
            ' WHERE clause.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), System.Byte())
        End Get
        Set(ByVal value As System.Byte())
            mDataRow("ConcurTimeStamp") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    <DisplayName("Packrun Charge Type"), Required(ErrorMessage:="Packrun Charge Type is required"), RadPropertyKey(TABLE_NAME, "PackrunChargeTypeId"), UIHint("DDLPackrunChargeTypes"), RadListFilter(True, 0)>
    Public Property PackrunChargeTypeId() As Integer
        Get
            ' This column defaults to -1 like PackrunId and ProductId, so an unset value passes
            ' ValidateRecord's zero check.
            Return CType(mDataRow("PackrunChargeTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunChargeTypeId") = value

            ' *************** Start Add *****************
            ' Add Your code here.
            ' *************** End Add *****************

        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as the other related records. A -1 key yields a blank new
    ''' PackrunChargeType.
    ''' </summary>
    Public ReadOnly Property PackrunChargeType() As PackrunChargeType
        Get
            If (_packrunChargeType Is Nothing) Then
                _packrunChargeType = New PackrunChargeType(mSysArgs, mDbTransaction)
                _packrunChargeType.AddNew()
            End If

            With _packrunChargeType
                If CType(.ID, Integer) <> PackrunChargeTypeId Then
                    If PackrunChargeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(PackrunChargeTypeId)
                        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
                            _packrunChargeType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunChargeType
        End Get
    End Property

#End Region

#Region " Related Records "

    ''' <summary>
    ''' This line's DeletedDate is passed as the deletedDate bound, so components with a
    ''' DeletedDate on or after this line's own DeletedDate are listed. Each read runs a fresh
    ''' query and nothing is cached.
    ''' </summary>
    Public ReadOnly Property PackrunInvoiceThroughputLineComponents() As System.Collections.Generic.List(Of PackrunInvoiceThroughputLineComponent)
        Get
            Dim tableClass As New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)
            ' ID is cast to Integer, so a line not yet saved (ID 0) asks for the components of id
            ' 0.
            Return tableClass.ListAsPackrunInvoiceThroughputLineComponentsByPackrunInvoiceThroughputLineId(CType(ID, Integer), DeletedDate)
        End Get
    End Property

#End Region

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter turns the whole row into a dictionary through the Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The order of these steps matters. The row is created if missing and the values are
            ' copied. OldId is then taken from the new ID so a later update targets that row, and
            ' mbIsNew and RecordIsDeleted are derived from the copied data. For example, a
            ' dictionary with id 0 makes the next save an insert, while one with id 42 makes it an
            ' update of row 42.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow("PackrunInvoiceThroughputLineId"), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Public Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Base-class queries get the nested FilterArguments, so they also carry the default
        ' DeletedDate parameter its constructor adds.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Only ID maps to a differently named column; every other supported property name is the
    ''' column name itself. Names such as "Packrun" or "UniqueDescription" throw
    ''' NotSupportedException, so each new column needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackrunInvoiceThroughputLineId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackrunId"
                Return "PackrunId"
            Case "ProductId"
                Return "ProductId"
            Case "UnitOfMeasureId"
                Return "UnitOfMeasureId"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PackrunChargeTypeId"
                Return "PackrunChargeTypeId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Sub AddNew()
        ' The instance is reset so the next SaveRecord inserts: it is marked new with OldId 0 and
        ' not deleted. The new row replaces mDataRow, dropping any unsaved edits. Cached related
        ' objects are kept and rechecked against the new keys on their next read.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' DeletedDate is set explicitly to the empty value so the new line starts live.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Every other column stays as it is, including the amounts, DeletedDate, CreatedDateTime
        ' and ConcurTimeStamp, and RecordIsDeleted is not changed. The next SaveRecord inserts a
        ' copy under a new identity.
        mbIsNew = True
        OldId = 0
        mDataRow("PackrunInvoiceThroughputLineId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value is assigned to the Integer Id
        ' filter, so a value that cannot convert throws.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' ClearFilterParameters runs on the new arguments before the Id filter is set, and
            ' RecordExists(filterArgs) then asks the base class.
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim emptyRow As System.Data.DataRow
        ' A blank row from a separate instance's table carries the column defaults from
        ' mDataTableInit. The base overload receives it with the FieldNames list to initialise the
        ' ByRef dataRow.
        Dim tableClass As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        emptyRow = tableClass.mDataTable.NewRow
        InitDataRow(dataRow, emptyRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' The base generic lookup is used with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The column list comes from FieldNames.ToArray, in the same order as mDataTableInit.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open a Packrun Invoice Throughput Line record for editing by a Unique Identifier.
    ''' </summary>
    ''' <param name="value">Value of the Unique Identifier</param>
    ''' <returns>Success - Record opened OK, Record Not Found - When record does not exist</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' The check runs before any query. CType(Nothing, Integer) is 0, so Nothing also gets this
        ' validation error, while a value that cannot convert to Integer throws.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        ' The Id filter goes to the base, which loads the match into this instance.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before anything is saved, so both the provider path and
        ' the SQL path broadcast Added or Updated according to the state the record had when the
        ' call started.
        Dim actionType As IObjectEvents.zalbeRexAction
        Dim ret As IMethodResult = New MethodResult
        If mbIsNew Then
            actionType = IObjectEvents.zalbeRexAction.Added
        Else
            actionType = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Desktop and web-desktop clients hand the whole save to DalvaVanProvider. The
        ' validation, concurrency check, audit and AcceptChanges below run only for other
        ' client types.
        Select Case mSysArgs.ClientType
            Case iSystemArguments.ClientTypeIndex.WinCommFoundationClient, iSystemArguments.ClientTypeIndex.WebDesktop
                Dim rtnVal As New MethodResult
                ' The provider receives the whole object and fills rtnVal.ErrorMessage. Every
                ' failure on this branch is reported as DatabaseError.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtnVal.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(actionType, ID)
                    rtnVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnVal.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return rtnVal
        End Select

        ' The flag is cleared first, so only a concurrency miss during this call leaves it True.
        ReOpenRequired = False
        ' Field checks and the time-stamp check are collected into one list and returned together.
        ' Nothing is written while any error is present.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            ' A valid record with no changes returns Success with no SQL, audit or broadcast.
            If HasChanges() = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
        End If

        Try

            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' For an update, zero affected rows means OldId or ConcurTimeStamp no longer matched.
            ' For example, two users both load stamp A; the first save changes it to B, so the
            ' second save's WHERE on A matches nothing and returns Modified with ReOpenRequired
            ' set.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Modified)
            End If

            If mbIsNew Then
                ' The new identity is written into the row before the audit and broadcast run, so
                ' both see the real key.
                mDataRow("PackrunInvoiceThroughputLineId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            End If

            If ("ConcurTimeStamp").Length > 0 Then
                ' Copying the fresh stamp back lets the next update's WHERE match the row as it is
                ' now stored.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(actionType)

            ' AcceptChanges marks the row Unchanged in ADO.NET, after the audit has run.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(actionType, ID)
            ' OldId and mbIsNew change only after every earlier step succeeded. If any step
            ' throws, the instance keeps its old state and a retry repeats the same insert or
            ' update.
            OldId = ID
            mbIsNew = False
            ret.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception becomes an error result, including one raised after the SQL itself
            ' succeeded, such as in the audit or broadcast.
            ret = New MethodResult("Error Saving Packrun Invoice Throughput Line", ex)
        End Try

        Return ret
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' As in SaveRecord, desktop and web-desktop clients never reach the loops below.
        Select Case mSysArgs.ClientType
            ' Desktop and web-desktop clients hand checked-list saves entirely to
            ' DalvaVanProvider.
            Case iSystemArguments.ClientTypeIndex.WinCommFoundationClient, iSystemArguments.ClientTypeIndex.WebDesktop
                Dim rtnVal As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rtnVal.ErrorMessage) Then
                    rtnVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnVal.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return rtnVal
        End Select

        Dim iParentId As Integer
        iParentId = CType(parentId, Integer)
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            ' Each checked value becomes the Id filter, and RecordExists decides whether anything
            ' is saved for it.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim iValue As Integer
                iValue = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                .Id = iValue
                ' If the record is not already on file then add it.
                If RecordExists(filterArgs) = False Then
                    ' The saved record is whatever AddNew leaves in mDataRow; neither iValue nor
                    ' parentId is written into it here. Events are suppressed through
                    ' SaveRecord(False).
                    AddNew()
                    Dim rtn As IMethodResult = SaveRecord(False)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' The first failed save ends the method with that result. Rows inserted
                        ' for earlier values stay unless the surrounding transaction is rolled
                        ' back.
                        Return rtn
                    End If
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim iValue As Integer
                iValue = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id = iValue

                ' If the record is on file then delete it.
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set to True and not reset in this method, so it stays on
                    ' for this instance's later DeleteRecord, DeleteChildren and
                    ' GetDeleteFilterArguments calls.
                    EnforceDelete = True
                    ' The delete runs without broadcasting and ignores warnings, and the first
                    ' failure ends the method.
                    Dim rtn As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rtn
                    End If
                End If
            Next
        End With
        ' Empty arrays reach here with nothing done. A Nothing array throws NullReferenceException
        ' at its Length.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command is chosen from the mbIsNew field, while the stamp parameter's direction follows
    ''' bIsInsert. SaveRecord passes mbIsNew for both, so they agree; a caller passing a different
    ''' flag gets an insert with an in/out stamp, or an update with an output-only one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        ' The column list and the VALUES list below must stay in the same order. CreatedDateTime
        ' and ConcurTimeStamp are not inserted from here.
        sb.Append("INSERT INTO [dbo].[PackrunInvoiceThroughputLine](")

        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackrunId")
        sb.Append(", ProductId")
        sb.Append(", UnitOfMeasureId")
        sb.Append(", Quantity")
        sb.Append(", Rate")
        sb.Append(", DeletedDate")
        sb.Append(", PackrunChargeTypeId")

        sb.Append(") VALUES(")

        sb.Append(" @PackrunInvoicePeriodId")
        sb.Append(", @PackrunId")
        sb.Append(", @ProductId")
        sb.Append(", @UnitOfMeasureId")
        sb.Append(", @Quantity")
        sb.Append(", @Rate")
        sb.Append(", @DeletedDate")
        sb.Append(", @PackrunChargeTypeId")

        ' One round trip returns the new key and the new row's stamp through output parameters.
        ' SCOPE_IDENTITY returns the identity created in this scope only, so identities generated
        ' by triggers are not picked up.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoiceThroughputLine] WHERE PackrunInvoiceThroughputLineId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[PackrunInvoiceThroughputLine] SET ")
        ' The SET clause comes from the base class's SaveRecordUpdateSQLGet.
        sb.Append(SaveRecordUpdateSQLGet())

        ' Matching both the key and the stamp is the optimistic concurrency check. A row changed
        ' since it was loaded matches nothing, which SaveRecord reports as Modified.
        sb.Append(" WHERE PackrunInvoiceThroughputLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId is set on updates too, and the stamp is re-read so SaveRecord can store it.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoiceThroughputLine] WHERE PackrunInvoiceThroughputLineId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' The key comes from OldId rather than ID, so the update finds the row under the key it
        ' had when loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter names must match the @ placeholders in both the insert and the update
        ' text. All eight value parameters are added for either command.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunInvoicePeriodId)
        myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "UnitOfMeasureId", DbType.Int32, UnitOfMeasureId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackrunChargeTypeId", DbType.Int32, PackrunChargeTypeId)
        ' The direct cast to SqlCommand requires the Database to produce SqlClient commands; any
        ' other provider throws InvalidCastException here.
        Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' An insert only receives the stamp. An update sends the loaded stamp into its WHERE
        ' clause and receives the new one back through the same parameter.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        ' Both command texts assign @ReturnId, so this output parameter is needed for inserts and
        ' updates alike.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' When the user saves a record this will be called to validate the record's fields.
    ''' </summary>
    ''' <returns>List of Validation Errors</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' For an Integer, "= Nothing" means "= 0", so each key test is just a zero test, and the
        ' -1 defaults pass. For example, a line fresh from AddNew gets errors for period, unit of
        ' measure, quantity and rate, but none for packrun, product or charge type.
        Dim errors As New List(Of IValidateRecordResult)

        If (PackrunInvoicePeriodId = Nothing) OrElse (PackrunInvoicePeriodId = 0) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun Invoice Period must be specified."))
        End If
        If (PackrunId = Nothing) OrElse (PackrunId = 0) Then
            errors.Add(New ValidateRecordResult("PackrunId", "Packrun must be specified."))
        End If
        If (ProductId = Nothing) OrElse (ProductId = 0) Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        If (UnitOfMeasureId = Nothing) OrElse (UnitOfMeasureId = 0) Then
            errors.Add(New ValidateRecordResult("UnitOfMeasureId", "Unit Of Measure must be specified."))
        End If
        If Quantity = Nothing Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If
        If Rate = Nothing Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If
        If (PackrunChargeTypeId = Nothing) OrElse (PackrunChargeTypeId = 0) Then
            errors.Add(New ValidateRecordResult("PackrunChargeTypeId", "Packrun Charge Type must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' This message is reported under the ConcurTimeStamp field key.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' This method is called by the SaveRecord method.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' SaveRecord calls this after ValidateRecord, so a stale stamp is reported alongside any
        ' field errors instead of being left to the UPDATE's WHERE.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        ' The stored row for OldId is compared with the stamp held in memory, and the base class
        ' decides whether they match.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a Long 0 or the string "0" passes on. A
        ' Nothing value throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & ClassNameAsWords & " & record where PackrunInvoiceThroughputLineId has not been specified.")
        End If

        ' Desktop clients hand deletion entirely to DalvaVanProvider. The broadcast there uses
        ' value, as does the path below.
        Select Case mSysArgs.ClientType
            Case iSystemArguments.ClientTypeIndex.WinCommFoundationClient, iSystemArguments.ClientTypeIndex.WebDesktop
                Dim rtnVal As New MethodResult
                ' The provider receives the id, ignoreWarnings and the current EnforceDelete, and
                ' does the whole delete itself.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rtnVal.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    rtnVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnVal.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return rtnVal
        End Select

        Try
            ' The record is opened into this instance, so mDataRow is replaced by the row being
            ' deleted.
            Dim rtn As IMethodResult = OpenRecord(value)

            ' A record whose DeletedDate is already before the server date counts as deleted:
            ' Success is returned with nothing changed, unless EnforceDelete is set. The server
            ' date is fetched only when the open succeeded.
            If rtn.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn

            ' Warnings are ignored here whatever ignoreWarnings says; that argument goes only to
            ' DeleteChildren.
            rtn = DeleteRecordOK(value, True)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn

            ' Components go first. A failure there returns before the line's own row is touched.
            rtn = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With

            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                ' The affected-row count is not checked, so a row already gone still ends in
                ' Success.
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True
            ' RecordIsDeleted is set on this instance before the audit and the broadcast.
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                ' A SqlException whose Number equals this value has its message passed
                ' through the foreign key constraint formatter. Every other error is returned
                ' with its raw message.
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Packrun Invoice Throughput Line' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Platform to insert any specific code required before a delete operation.
    ''' </summary>
    ''' <param name="value">Deleting by Id</param>
    ''' <param name="ignoreWarnings">When True will ignore breaking change warnings</param>
    ''' <returns>Method Result</returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Outside desktop clients no rule is checked here. Only messages already present on ret
        ' can stop the delete, and this method sets none.
        Dim ret As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
        Select Case mSysArgs.ClientType
            Case iSystemArguments.ClientTypeIndex.WinCommFoundationClient, iSystemArguments.ClientTypeIndex.WebDesktop
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ret.ErrorMessage, ret.WarningMessage, ignoreWarnings) Then
                    ret.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ret.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return ret
        End Select
        Dim recordTypeName As String = ClassNameAsWords
        If Len(ret.ErrorMessage) > 0 Then Return ret
        ' ignoreWarnings turns any warning into Success. An error message still wins, because it
        ' is tested first.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(ret.WarningMessage) > 0 Then Return ret

        ret.Result = IMethodResult.MethodResultStatus.Success

        Return ret
    End Function

    ''' <summary>
    ''' Delete specific records from the table based on their Id.
    ''' </summary>
    ''' <param name="ids">Id's of the records to be deleted</param>
    ''' <returns>Record Not Found - When record does not exist, Success - Delete Successful.</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built with mSysArgs only, without mDbTransaction, so its work is
        ' not enlisted in this instance's transaction.
        Return DeleteRecordsByIds(New PackrunInvoiceThroughputLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records from the table.
    ''' </summary>
    ''' <returns>Success - All records sucessfuly deleted, Record Not Found - No records to delete, Deleting - Already in process of deleting.</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only the default DeletedDate parameter from the FilterArguments
        ' constructor. Events are off, warnings are not ignored, and EnforceDelete is not applied
        ' to these arguments.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' ***************************** Start Delete Children ******************************
            Dim rtn As IMethodResult

            ' The component helper shares this transaction and is given this instance's
            ' EnforceDelete, so an enforced delete carries down to the components.
            Dim PackrunInvoiceThroughputLineComponentTable As New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)
            PackrunInvoiceThroughputLineComponentTable.EnforceDelete = EnforceDelete
            rtn = PackrunInvoiceThroughputLineComponentTable.DeleteRecordsByPackrunInvoiceThroughputLineId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn

            ' ***************************** End Delete Children ******************************

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Exceptions become a failure result, which DeleteRecord returns before deleting the
            ' line itself.
            Return New MethodResult("Error deleting child records for Packrun Invoice Throughput Line", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' Only under EnforceDelete does ClearFilterParameters run on the new arguments, before the
        ' caller adds its foreign-key filter. Otherwise the constructor's default DeletedDate
        ' parameter stays in.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByPackrunInvoicePeriodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        ' *************** Start Add *****************
        ' Add any other Filter Arguments here.
        ' *************** End Add *****************

        filterArgs.PackrunInvoicePeriodId("=") = value

        ' Every line of the given period is deleted through the base filter delete, and the events
        ' and warnings flags pass straight through.
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        ' *************** Start Add *****************
        ' Add any other Filter Arguments here.
        ' *************** End Add *****************

        filterArgs.PackrunId("=") = value

        ' Same shape as the period variant, keyed on the packrun.
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        ' *************** Start Add *****************
        ' Add any other Filter Arguments here.
        ' *************** End Add *****************

        filterArgs.ProductId("=") = value

        ' Same shape, keyed on the product.
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByUnitOfMeasureId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        ' *************** Start Add *****************
        ' Add any other Filter Arguments here.
        ' *************** End Add *****************

        filterArgs.UnitOfMeasureId("=") = value

        ' Same shape, keyed on the unit of measure.
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackrunChargeTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        ' *************** Start Add *****************
        ' Add any other Filter Arguments here.
        ' *************** End Add *****************

        filterArgs.PackrunChargeTypeId("=") = value

        ' Same shape, keyed on the charge type.
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance in the same transaction does the work, so this instance's own row is
        ' not refreshed; reopen to see the cleared DeletedDate.
        Dim dto As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        Dim rtn As IMethodResult = dto.OpenRecord(value)
        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(rtn.ErrorMessage)
        End If

        ' One minute is taken off the stored date to form the children's lower bound. For example,
        ' a line deleted at 10:30:00 gives 10:29:00, so a component deleted at 10:29:30 is
        ' reactivated and one deleted at 09:00 is not.
        Dim originalDeletedDate As Date = dto.DeletedDate.AddMinutes(-1)

        ' Going through the setter also clears the copy's RecordIsDeleted before the save.
        dto.DeletedDate = Constants.EmptyDateValue
        ' The parameterless SaveRecord overload runs on the copy; any failure throws
        ' ApplicationException before any child is touched.
        rtn = dto.SaveRecord
        If Not rtn.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(rtn.ErrorMessage)
        End If

        ' Children are reactivated only after the line itself has been saved as live.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim dto As New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)
        ' The component list uses originalDeletedDate as its DeletedDate lower bound, so only
        ' components whose DeletedDate falls from that point onward come back. Each one is then
        ' reactivated through its own ReActivateRecord.
        Dim children As System.Collections.Generic.List(Of PackrunInvoiceThroughputLineComponent) = dto.ListAsPackrunInvoiceThroughputLineComponentsByPackrunInvoiceThroughputLineId(CType(value, Integer), originalDeletedDate)
        For Each child As PackrunInvoiceThroughputLineComponent In children
            child.ReActivateRecord(child.ID)
        Next

    End Sub

#End Region

#Region " List Methods "

    Public Function PackrunInvoiceThroughputLines() As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        ' A fresh FilterArguments carries only its default DeletedDate parameter.
        Return PackrunInvoiceThroughputLines(New FilterArguments)
    End Function

    ''' <summary>
    ''' The matching rows are read into a DataTable and each becomes its own instance. The array is
    ''' then wrapped with AsQueryable, so any further LINQ on the result runs in memory after the
    ''' whole query has loaded.
    ''' </summary>
    Private Function PackrunInvoiceThroughputLines(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim list As New List(Of PackrunInvoiceThroughputLine)
        Dim datTable As System.Data.DataTable
        Dim dto As PackrunInvoiceThroughputLine
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As System.Data.DataRow In datTable.Rows
            ' Each item shares this instance's system arguments and transaction, so its
            ' related-record properties open through the same connection state.
            dto = New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            dto.OpenRecordByDataRow(row)
            list.Add(dto)
        Next

        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String

        ' Desktop and web-desktop clients get the grid data from DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebDesktop
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' In a VB Select Case, Nothing equals "", so a Nothing argument takes the first branch.
        ' Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Only the non-desktop path builds its WHERE clause from the filter arguments here.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, there is no desktop branch here, so every client type runs this SQL.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps lines whose period row is missing, showing NULL as the
                ' label. The result is then ordered by PeriodNumber.
                selectSql = "SELECT  [dbo].[PackrunInvoiceThroughputLine].PackrunInvoiceThroughputLineId As [ID], [dbo].[PackrunInvoicePeriod].PeriodNumber AS [Packrun Invoice Period] FROM [dbo].[PackrunInvoiceThroughputLine]  LEFT OUTER JOIN [dbo].[PackrunInvoicePeriod] ON [dbo].[PackrunInvoiceThroughputLine].PackrunInvoicePeriodId = [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId"
                orderBySql = " ORDER BY dbo.PackrunInvoicePeriod.PeriodNumber ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' No fields are named as unique here, so the result rests on what
        ' IsRecordUniqueInDataTable does with an empty mapped list.
        Dim uniqueFields As String() = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' The one-argument form passes an empty ORDER BY, leaving the order to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a new FilterArguments, which brings its default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql, groupBySql, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Each related table contributes its id plus a label column. All five joins are
                ' INNER, so a line whose key matches no row, such as one still holding PackrunId
                ' -1, is left out.
                selectSql = "SELECT [dbo].[PackrunInvoiceThroughputLine].PackrunInvoiceThroughputLineId AS [ID], [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId, [dbo].[PackrunInvoicePeriod].PeriodNumber AS [Packrun Invoice Period], [dbo].[Packrun].PackrunId, [dbo].[Packrun].PackrunCode AS [Packrun], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[UnitOfMeasure].UnitOfMeasureId, [dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Unit Of Measure], [dbo].[PackrunInvoiceThroughputLine].Quantity AS [Quantity], [dbo].[PackrunInvoiceThroughputLine].Rate AS [Rate], [dbo].[PackrunInvoiceThroughputLine].DeletedDate AS [Deleted Date], [dbo].[PackrunInvoiceThroughputLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackrunChargeType].PackrunChargeTypeId, [dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Packrun Charge Type] FROM [dbo].[PackrunInvoiceThroughputLine]  INNER JOIN dbo.[PackrunInvoicePeriod] ON [dbo].[PackrunInvoiceThroughputLine].[PackrunInvoicePeriodId] = dbo.[PackrunInvoicePeriod].[PackrunInvoicePeriodId] INNER JOIN dbo.[Packrun] ON [dbo].[PackrunInvoiceThroughputLine].[PackrunId] = dbo.[Packrun].[PackrunId] INNER JOIN dbo.[Product] ON [dbo].[PackrunInvoiceThroughputLine].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[UnitOfMeasure] ON [dbo].[PackrunInvoiceThroughputLine].[UnitOfMeasureId] = dbo.[UnitOfMeasure].[UnitOfMeasureId] INNER JOIN dbo.[PackrunChargeType] ON [dbo].[PackrunInvoiceThroughputLine].[PackrunChargeTypeId] = dbo.[PackrunChargeType].[PackrunChargeTypeId]"
                groupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            ' Desktop clients get the data set from DalvaVanProvider. For other clients no fetch
            ' name is supported, so every name throws.
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebDesktop
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebDesktop
                ' For non-desktop clients every method name fails, with errmsg naming it.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebDesktop
                ' Same rule as the string overload, but for data-set operations.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsPackrunInvoiceThroughputLines() As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        ' This passes Nothing where PackrunInvoiceThroughputLines() passes a new FilterArguments,
        ' so the default DeletedDate parameter from that constructor is not present.
        Return ListAsPackrunInvoiceThroughputLines(Nothing)
    End Function

    ''' <summary>
    ''' The loading is the same as the private PackrunInvoiceThroughputLines, but the result is
    ''' returned as a List rather than an in-memory IQueryable.
    ''' </summary>
    Private Function ListAsPackrunInvoiceThroughputLines(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim list As New List(Of PackrunInvoiceThroughputLine)
        Dim datTable As System.Data.DataTable
        Dim dto As PackrunInvoiceThroughputLine
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As System.Data.DataRow In datTable.Rows
            dto = New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            dto.OpenRecordByDataRow(row)
            list.Add(dto)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Each foreign key gets query, DataTable, List and combo variants. All of them combine
    ''' "DeletedDate &gt;= deletedDate" with an equality filter on the key. For example, period 7
    ''' with bound d returns the lines of period 7 whose DeletedDate is on or after d.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByPackrunInvoicePeriodId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInvoicePeriodId("=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    ''' <summary>
    ''' Going through ListAsDataTable means desktop and web-desktop clients get this list from
    ''' DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByPackrunInvoicePeriodId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInvoicePeriodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByPackrunInvoicePeriodId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInvoicePeriodId("=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    ''' <summary>
    ''' The combo variant runs FetchListForComboControl's SQL for every client type.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunInvoicePeriodId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInvoicePeriodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filters as the period variants, keyed on the packrun.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filters, keyed on the product.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filters, keyed on the unit of measure.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId("=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function ListAsDataTableByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId("=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Only the DeletedDate lower bound is applied in these variants; no foreign key is filtered.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filters, keyed on the charge type.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLinesByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunChargeTypeId("=") = value
        Return PackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunChargeTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunInvoiceThroughputLinesByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PackrunInvoiceThroughputLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunChargeTypeId("=") = value
        Return ListAsPackrunInvoiceThroughputLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunChargeTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The counts use the same filters as the list variants and leave the counting to the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPackrunInvoicePeriodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunInvoicePeriodId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.UnitOfMeasureId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunChargeTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        ' The select text is the one the list loaders use, so OpenRecordByDataRow gets the same
        ' column set.
        Return FieldNames.OpenRecordSelect
    End Function

    Protected Overrides Sub mDataTableInit()
        ' The columns are added in the same order as FieldNames.OpenRecordSelect and ToArray, and
        ' each default is what a fresh row holds.
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim col As System.Data.DataColumn

            col = New System.Data.DataColumn("PackrunInvoiceThroughputLineId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' With a default of 0, ValidateRecord reports the period as missing until it is set.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn("PackrunId", GetType(Integer))
            ' The -1 default sends the Packrun property down its blank-record branch, and it
            ' passes ValidateRecord's zero check. ProductId and PackrunChargeTypeId follow the
            ' same pattern.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn("ProductId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn("UnitOfMeasureId", GetType(Integer))
            ' Unlike the other keys, the unit of measure defaults to 0, so it fails validation
            ' until set.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn("Quantity", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn("Rate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
            ' With no default the column starts as DBNull, which CreatedDateTime reads as
            ' Date.MinValue; AddNew fills it.
            .Columns.Add(col)

            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New System.Data.DataColumn("PackrunChargeTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' A summary for one invoice period. Lines are grouped by charge type, variety, grade, unit of
    ''' measure, rate, accounting branch and packrun code, and the quantities and their products
    ''' with the rate are summed in each group.
    ''' </summary>
    Public Function FetchPackagingDataForGrid(ByVal invoicePeriodId As Integer) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        ' The filter arguments also bring their default DeletedDate parameter into the WHERE
        ' clause.
        filterArgs.PackrunInvoicePeriodId("=") = invoicePeriodId

        ' Variety, grade and branch come from the product through INNER JOINs, so a line whose
        ' product lacks any of them is left out. Total is the sum of Quantity times Rate: lines of
        ' 10 and 5 at rate 2.5 in one group give Quantity 15 and Total 37.5.
        Dim selectSql As String = "SELECT PackrunChargeTypeCode, PackrunChargeTypeDescription, VarietyDescription, GradeDescription, UnitOfMeasureDescription, SUM(Quantity) AS Quantity, Rate, SUM(Quantity * Rate) AS Total, AccountingBranchDescription, PackrunCode FROM PackrunInvoiceThroughputLine INNER JOIN Packrun ON PackrunInvoiceThroughputLine.PackrunId = Packrun.PackrunId INNER JOIN Product ON PackrunInvoiceThroughputLine.ProductId = Product.ProductId INNER JOIN PackrunChargeType ON PackrunInvoiceThroughputLine.PackrunChargeTypeId = PackrunChargeType.PackrunChargeTypeId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN UnitOfMeasure ON PackrunInvoiceThroughputLine.UnitOfMeasureId = UnitOfMeasure.UnitOfMeasureId INNER JOIN AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId"
        ' Rate is part of the grouping, so the same product at two rates appears as two rows.
        Dim groupBySql As String = " GROUP BY PackrunChargeType.PackrunChargeTypeCode, PackrunChargeType.PackrunChargeTypeDescription, Variety.VarietyDescription, Grade.GradeDescription, UnitOfMeasure.UnitOfMeasureDescription, PackrunInvoiceThroughputLine.Rate, AccountingBranch.AccountingBranchDescription, Packrun.PackrunCode"
        ' Rows are sorted by dbo.fnSortNumericAlpha applied to PackrunCode, then by grade, then by
        ' variety.
        Dim orderBySql As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), GradeDescription, VarietyDescription"
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        ' This is the only query here built from mSysArgs rather than mDb.
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

#End Region

#Region " Filter Arguments Class "

    ''' <summary>
    ''' Each property stores one column filter under the table name. The constructor's default
    ''' DeletedDate parameter is present unless ClearFilterParameters runs later.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PackrunInvoiceThroughputLine.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The operator argument is used only when setting; the getter returns the stored value, or
        ''' 0 if none. For example, filterArgs.PackrunId("=") = 12 adds "PackrunId = 12" to the
        ''' filter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunInvoiceThroughputLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunInvoiceThroughputLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunInvoicePeriodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, "UnitOfMeasureId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "UnitOfMeasureId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                Return GetFilterValue(Of [Decimal])(PackrunInvoiceThroughputLine.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                Return GetFilterValue(Of [Decimal])(PackrunInvoiceThroughputLine.TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list methods set this with "&gt;=" to form a lower bound. When no value is stored,
        ''' the getter returns Nothing, which for a Date is Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunInvoiceThroughputLine.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PackrunInvoiceThroughputLine.TABLE_NAME, "DeletedDate", fromDate:=fromDate, toDate:=toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunInvoiceThroughputLine.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime in the same way.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(PackrunInvoiceThroughputLine.TABLE_NAME, "CreatedDateTime", fromDate:=fromDate, toDate:=toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this binary filter next to Id to check a loaded stamp against
        ''' the stored row.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As System.Byte()
            Get
                Return GetFilterValue(Of System.Byte())(PackrunInvoiceThroughputLine.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As System.Byte())
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLine.TABLE_NAME, "PackrunChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property


    End Class
#End Region

End Class
