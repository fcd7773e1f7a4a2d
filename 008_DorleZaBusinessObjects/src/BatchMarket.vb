Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization


<DataContract()> _
Public Class BatchMarket
    Inherits Torvovia.Core.BaseBusinessClass

    Public Shadows Const DISPLAY_FIELDNAME As String = "BatchId"     'Used to test filter Restrictions. 

    Public Const ClassNameToText As String = "Batch Market"
    Public Const TABLE_NAME As String = "[dbo].[BatchMarket]"

    ''' <summary>If true then "IsDeleted = True" filters are removed from filters
    ''' In general, a "SkipDbUniquesness" flag is essential when importing data from one system to another where the unique series of a live database is different from the old system
    ''' and because of this duplicate keys are encountered when inserting new records.
    ''' </summary>
    ''' <remarks></remarks> 
    Public SkipDbUniquesness As Boolean     'Used if unique series is out of sync in database.  Prevents key violations in imports. 

#Region "Constants"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT BatchMarketId, BatchId As [Batch] FROM [dbo].[BatchMarket]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BatchId"
#End Region

    '-- List of all Field Names
#Region "Public Class FieldNames"
    ''' <summary>
    ''' List of Field Names, used instead of string literals
    ''' For use as follows ... Scheme.FieldNames.Id
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        Public Const Id As String = "BatchMarketId"
        Public Const BatchMarketId As String = "BatchMarketId"
        Public Const BatchId As String = "BatchId"
        Public Const MarketId As String = "MarketId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  BatchMarketId, BatchId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BatchMarket]"

        ''' <summary>
        ''' Returns the names of all the FieldNames or DB columns as a String Array
        ''' </summary>        
        Public Shared Function ToArray() As String()
            Dim names As String()
            names = {"BatchMarketId", "BatchId", MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return names
        End Function
    End Class
#End Region


#Region "Filter Data"

#Region "Public Class FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Filters"

        Public WriteOnly Property BatchIds As List(Of Integer)
            Set(value As List(Of Integer))
                ' The whole list is set as an equality filter on BatchId, under the same field key
                ' the BatchId property uses.
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.BatchMarketId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.BatchMarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [BatchId](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [MarketId](Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [DeletedDate](Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>DateRangeSet is a special Filter for setting >= and <= Filters.
        ''' [Example: X.DeletedDateSet(dateFrom, DateTo)]
        ''' </summary>        
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [CreatedDateTime](Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>DateRangeSet is a special Filter for setting >= and <= Filters.
        ''' [Example: X.CreatedDateTimeSet(dateFrom, DateTo)]
        ''' </summary>        
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>Has method and property overloads.
        ''' 1) Read or Write the BaesFilter value for the specified Arithmetic Operator.  
        ''' [Example: X.[Id]("<") = 5 -------- WHERE BatchMarketId < '5']
        ''' 2) Read the filtered values as an Array. 
        ''' [Example: X.[Id].Filters(0)]
        ''' </summary>
        Public Overloads Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value() As Byte)
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            'Return RecordsThatDoNotHaveADeletedDate, unless filter value is initialised to another value later on.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region
#End Region

    ''' <summary>
    ''' Every FilterArguments made here starts with the default DeletedDate filter added in its
    ''' constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary> Create BatchMarkets 
    ''' </summary>
    Public Function CreateBatchMarkets(ByVal newBatchId As Integer, marketIds As IEnumerable(Of Integer), trans As DbTransaction) As IMethodResult
        ' All deletes and inserts below run on the caller's transaction. The caller owns commit
        ' and rollback, so a failure partway through leaves the earlier work to that decision.
        SetDbTransaction(trans)
        'Delete the existing Batch Markets of the batch before adding the selected markets
        Me.EnforceDelete = True
        ' Existing links for the batch are removed first, so after success the batch is linked
        ' only to marketIds. The delete does not broadcast and ignores warnings.
        Dim deleteResult As IMethodResult = Me.DeleteRecordsByBatchId(newBatchId, False, True)
        If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult

        ' An empty marketIds leaves the batch with no links and still returns Successful. Every
        ' id, duplicates included, goes through its own AddNew and SaveRecord.
        For Each mId As Integer In marketIds
            AddNew()
            Me.BatchId = newBatchId
            Me.MarketId = mId
            Dim mr = SaveRecord()
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' The first failed save stops the loop. Links saved before it remain in the
                ' transaction.
                Return mr
            End If
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Allows calculated fields and fields with multiple values to be mapped to a property name for database queries
    ''' </summary>    
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        GetPropertysFieldName = m.Name

        Select Case GetPropertysFieldName
            ' A filter on the ID alias is sent to the real key column.
            Case "ID"
                Return "BatchMarketId"       'Return the actual Id field rather than the ID Alias
                'Insert all calculated fields and field with multiple DB columns here. i.e. Filter Like "*" & Value & "*" 

            Case DISPLAY_FIELDNAME

            Case "MarketId"


            Case "DeletedDate"


            Case "CreatedDateTime"


            Case "ConcurTimeStamp"


            ' Any property without a case above throws NotSupportedException, so new filterable
            ' properties need a case here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return GetPropertysFieldName      'Same name as property
    End Function

#Region "Shared Methods"
    Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim value As New StringBuilder()
            If value.Length > 0 Then value.Append(", ")
            value.Append(BatchId.ToString)

            Return value.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "BatchMarketId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "BatchMarketId"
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

    ''' <summary>Only records that have changed since being open are saved. 
    ''' This Read only Boolean property returns True if any value has changed and the record can therefore be saved.
    ''' </summary>    
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    '''Gets or sets the Id Property
    ''' Alias for BatchMarketId, for use with generic methods. i.e. Bind to View
    ''' [Example: X.ID] 
    '''</summary> 
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. 0 is also the column default and the value RecordData
            ' treats as a new, unsaved record.
            If IsDBNull(mDataRow("BatchMarketId")) = True Then
                Return 0
            Else
                '- Cast value from DB column type oto the property type
                Return mDataRow("BatchMarketId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("BatchMarketId") = DBNull.Value
            Else
                'Cast value to Data type in DB
                mDataRow("BatchMarketId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    '''Gets or sets the BatchId Property
    ''' [Example: X.BatchIdName = datarow.Item("BatchId")]
    ''' [Example: X.BatchIdName = "Bananas"]
    '''</summary> 
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.BatchId)> _
    <DisplayName("Batch")> _
    <Required(ErrorMessage:="Batch is required")> _
    <UIHint("DDLBatchs")> _
    <RadListFilter(True, 0)> _
    Public Property [BatchId]() As Integer
        Get
            Return CType(Me.mDataRow.Item(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(Value As Integer)
            Me.mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary> Return a parent Batch object for the record, instantiating the record if not already done.
    ''' If this object has not yet been instantiated then create it, set the current Id value and return it,
    ''' otherwise return the currently instantiated object.
    ''' </summary>
    ''' <returns>The class object</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Batch() As Batch
        Get
            ' The parent is loaded lazily and cached. It is reopened only when its ID no longer
            ' equals BatchId.
            If _batch Is Nothing Then
                _batch = New Batch(Me.mSysArgs, Me.mDbTransaction)
                _batch.AddNew()
            End If

            With _batch
                If CType(.ID, Integer) = Me.BatchId Then Return _batch

                ' -1 is the BatchId column default and means no batch has been chosen. The cached
                ' parent is reset to a new blank Batch rather than opened.
                If Me.BatchId = -1 Then
                    .AddNew()
                Else
                    Dim mr As IMethodResult = .OpenRecord(Me.BatchId)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ' The cache is cleared before throwing, so the next access tries to open
                        ' the record again instead of returning a stale or half-open object.
                        _batch = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property
    Private _batch As Batch

    ''' <summary>
    '''Gets or sets the MarketId Property
    ''' [Example: X.MarketIdName = datarow.Item("Id")]
    ''' [Example: X.MarketIdName = "Banana"]
    '''</summary> 
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.MarketId)> _
    <DisplayName("Market")> _
    <Required(ErrorMessage:="Market is required")> _
    <UIHint("DDLMarkets")> _
    <RadListFilter(True, 0)> _
    Public Property [MarketId]() As Integer
        Get
            Return CType(Me.mDataRow.Item(FieldNames.MarketId), Integer)
        End Get
        Set(Value As Integer)
            Me.mDataRow.Item(FieldNames.MarketId) = Value
        End Set
    End Property

    ''' <summary> Return a parent Market object for the record, instantiating the record if not already done.
    ''' If this object has not yet been instantiated then create it, set the current Id value and return it,
    ''' otherwise return the currently instantiated object.
    ''' </summary>
    ''' <returns>The class object</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Market() As Market
        Get
            If _market Is Nothing Then
                _market = New Market(Me.mSysArgs, Me.mDbTransaction)
                _market.AddNew()
            End If

            With _market
                ' Same caching rule as Batch. The Market is reopened only when MarketId changes,
                ' and -1 (the column default) yields a blank new Market.
                If CType(.ID, Integer) = Me.MarketId Then Return _market

                If Me.MarketId = -1 Then
                    .AddNew()
                Else
                    Dim mr As IMethodResult = .OpenRecord(Me.MarketId)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        _market = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                    End If
                End If
            End With
            Return _market
        End Get
    End Property
    Private _market As Market

    ''' <summary>
    '''Gets or sets the DeletedDate Property
    ''' [Example: X.DeletedDateName = datarow.Item("Id")]
    ''' [Example: X.DeletedDateName = "Banana"]
    '''</summary> 
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property [DeletedDate]() As DateTime
        Get
            Return CType(Me.mDataRow.Item(FieldNames.DeletedDate), DateTime)
        End Get
        Set(Value As DateTime)
            ' Nothing for a DateTime is DateTime.MinValue. It is stored as EmptyDateValue, the
            ' value that means not deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted follows the date. Any value other than EmptyDateValue marks the
            ' record deleted, and setting EmptyDateValue marks it active again.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            Me.mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    '''Gets or sets the CreatedDateTime Property
    ''' [Example: X.CreatedDateTimeName = datarow.Item("Id")]
    ''' [Example: X.CreatedDateTimeName = "Banana"]
    '''</summary> 
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property [CreatedDateTime]() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    '''Gets or sets the ConcurTimeStamp Property
    ''' [Example: X.ConcurTimeStampName = datarow.Item("ConcurTimeStamp")]
    ''' [Example: X.ConcurTimeStampName = New Byte() {}]
    ''' Make sure you get the column named "ConcurTimeStamp" to be stored in a "byte(  ) datatype in the DB 
    '''</summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                '- Cast value from DB column type oto the property type
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value() As Byte)
            'Cast value to Data type in DB
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    'End of List of Fields

#End Region



    ''' <summary>
    ''' Creates a new Batch Market, Sets all DataRow fields to their Default value and creates a new [Id] in the Sequence Table
    ''' </summary>    
    ''' <remarks>AddNew() does not need to be called before a new record is Saved.  i.e. OpenRecord(ID) ... SaveRecord(objScheme) </remarks>
    Public Overrides Sub AddNew()
        ' OldId 0 means there is no existing row to update. mbIsNew makes the next SaveRecord
        ' issue an INSERT.
        mbIsNew = True
        OldId = 0  'In case PK of BatchMarket is not an INT
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime uses the local machine clock, not the server date used by DeleteRecord.
        mDataRow("CreatedDateTime") = System.DateTime.Now

        'Initialise field to a default value
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clone this Object
    ''' - Set the Id to null, set object to NEW
    ''' - Set Record to not Deleted, 
    ''' </summary>    
    ''' <remarks>AddNew() does not need to be called before a new record is Saved.  i.e. OpenRecord(ID) ... SaveRecord(objScheme) </remarks>
    Public Overrides Sub Clone()
        ' All other fields, including BatchId and MarketId, are kept. Only the key is reset, so
        ' the next save inserts a copy. The kept ConcurTimeStamp is ignored on insert because that
        ' parameter is output-only there.
        mbIsNew = True
        OldId = 0  'In case PK of BatchMarket is not an INT
        mDataRow("BatchMarketId") = 0

        'Clone any child objects here
    End Sub

    ''' <summary>
    ''' Determines if a record exists based on the contents of the filter arguments
    ''' - The property "IsNew" is set to false if the record is found 
    ''' </summary>
    ''' <param name="filterArgs"></param>    
    ''' <returns>Boolean</returns> 
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if a record exists based on the primary Key Value
    ''' </summary>
    ''' <param name="value"></param>    
    ''' <returns>Boolean</returns>     
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key returns False without a query.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initialise the supplied datarow
    ''' </summary>
    ''' <param name="dataRow"></param>    
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'get empty datarow for this table
        Dim empty As DataRow = (New BatchMarket(mSysArgs, mDbTransaction)).mDataTable.NewRow

        'populate the supplied dataRow by copying across values from the empty datarow
        Me.InitDataRow(dataRow, empty, FieldNames.ToArray)
    End Sub

    ''' <summary>
    '''Return the Primary Key of the first record that matches a value in the Code Field. If more than one record is found
    ''' then GetIdByCode will return the first one, in the order that the index/key was defined.
    ''' Returns 0 if ID not found
    ''' </summary>
    ''' <param name="value">Integer</param>
    ''' <returns>Integer</returns> 
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Returns an array of field names as strings
    ''' </summary>
    ''' <returns>string[]</returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open object record based on the primary key.
    ''' </summary>
    ''' <param name="value">unique key value</param>    
    ''' <returns>IMethodResult</returns>    
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType turns Nothing into 0, so a missing key returns Fail here without a database call.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")

        'open the requested record
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary> Populate the object fields based on the filter arguments passed in
    ''' </summary>
    ''' <param name="filterArgs"></param> 
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' SaveRecord is called by Client or RadSys.  
    ''' If record already exists then saves record, otherwise adds a new record.
    ''' (Existing Id is held in 'OldId' field and passed to SaveRecordDbCommandCreateAddParameters function)
    ''' RadSys requires objectChanged event to be broadcast, so it can update in-memory list of a client.
    ''' </summary>    
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary> Rad supports TimeStamp type concurrency checking and updates record in the database if timestamps indicate that the record has not been updated since it was opened.
    ''' This is a protected method that is Overridable by a child class, so that additional checks or non-dynamic save code logic can be added.
    ''' </summary>    
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim mr As New MethodResult, ObjectEvent As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            ObjectEvent = IObjectEvents.zalbeRexAction.rObjectAdded
        Else
            ObjectEvent = IObjectEvents.zalbeRexAction.rObjectChanged
        End If

        ' For the SCADA-server and WCF client types the data service does the whole save. No local
        ' validation, timestamp check or DataRow refresh happens on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                '-- Save is performed by the Server, Save the record using the Interface to Save the record on the Server
                '-- Pass in a reference to the Database Provider Interface, populated by the Class implementing the interface.
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then
                    If broadCastEvents Then
                        '-- Tell all other clients that this object has been changed/added so they can refresh (if applicable)
                        Broadcast(ObjectEvent, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result

            Case Else
                ReOpenRequired = False   'Assume the record does NOT need to be reopened 

                Dim errors As List(Of IValidateRecordResult)
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Field errors and the timestamp check are collected together before anything is
                ' written. Any error returns them all, and no command is run.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' A record with no pending changes returns Successful without a database call,
                    ' audit or broadcast.
                    If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Try
                        Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)  'factory implmentation calls parameter setup and create
                        Dim lngRowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        ' Zero rows means the WHERE clause on BatchMarketId and ConcurTimeStamp
                        ' matched nothing. This happens when another save changed the timestamp or
                        ' the row is gone. ReOpenRequired tells the caller to reload before trying
                        ' again.
                        If lngRowsAffected = 0 Then
                            ReOpenRequired = True       'Signify that the record has not been saved successfully (Could be a timestamp error)
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            ' ExecuteNonQuery returned a nonzero count, so the row was written.
                            ' The identity is read back only for an insert; an update keeps the
                            ' key it already had.
                            If mbIsNew Then mDataRow("BatchMarketId") = CType(mDb.GetParameterValue(myCommand, "ReturnId"), Integer)
                            ' The refreshed timestamp from the trailing SELECT is copied into the
                            ' row. The next update's WHERE clause must match this value, or it
                            ' will affect no rows.
                            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                            MyBase.SaveRecordAudit(ObjectEvent)

                            ' AcceptChanges runs after the audit and before the broadcast. After
                            ' it, HasChanges no longer sees these values as pending, so an
                            ' immediate second SaveRecord makes no database call.
                            Me.mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                '-- Tell all other clients that this object has been changed/added so they can refresh (if applicable)
                                Broadcast(ObjectEvent, ID)
                            End If
                            ' OldId must take the saved key here, because CreateUpdateDbCommand
                            ' puts OldId, not ID, into @WhereId. After an insert, the next save
                            ' would otherwise target key 0.
                            Me.OldId = Me.ID
                            ' Cleared last, so the ObjectEvent picked at the top still reports
                            ' rObjectAdded for this insert. The next save on this instance builds
                            ' an UPDATE.
                            mbIsNew = False
                            mr.Result = IMethodResult.MethodResultStatus.Successful
                        End If
                    Catch ex As Exception
                        ' Any exception is wrapped in the result instead of being rethrown. The
                        ' DataRow keeps its pending changes, and mbIsNew is not reset.
                        mr = New MethodResult("Error Saving Batch Market", ex)
                    End Try
                    Return mr
                End If

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                Dim result As New MethodResult
                ' On the data-service path the remote provider applies the whole checked and
                ' unchecked set in one call.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result

            Case Else
                ' CInt throws when parentId cannot be converted to Integer. Nothing is checked or
                ' saved before that point.
                Dim iParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    'Add any records required
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        '--Using Filter Arguments to set Filter values and check if record is found 
                        .ClearFilterParameters()
                        .BatchId("=") = iParentId
                        .MarketId("=") = checkedId
                        If Me.RecordExists(filterArgs) Then
                            'Nothing to do
                        Else
                            Me.AddNew()
                            Me.BatchId = iParentId
                            Me.MarketId = checkedId
                            ' Rows are saved without a broadcast. The first failed save returns at
                            ' once, and earlier saves stay in place.
                            Dim mr As IMethodResult = Me.SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                        End If
                    Next

                    'Remove any records not in the checkedValues array
                    For k As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(k))
                        .ClearFilterParameters()
                        .BatchId("=") = iParentId
                        .MarketId("=") = unCheckedId
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set before each delete and is left set on this
                            ' instance afterwards.
                            EnforceDelete = True
                            Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function


    ''' <summary>
    ''' If this object was opened using a clause other than primary key, and HasChanges is true then save the changes as a new record.
    ''' </summary>    
    ''' <returns>Boolean</returns>  
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Sets up Parameters and returns a DbCommand debject for a SaveRecord (Update/Insert) command
    ''' For BusinessLayer classes, in most cases the Data Provider classes should be called to perform the save
    ''' </summary>
    ''' <param name="myDb">a reference to the current Database, includes IN/OutParamters</param>
    ''' <param name="bIsInsert">Flag indicting if the db command is for an Insert or an Update</param>
    ''' <returns>DbCommand</returns>    
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand        'Interface to a SQLCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary> Return the parameterised base SQL Command, to INSERT a record
    ''' </summary>
    ''' <returns>DbCommand</returns>
    ''' <remarks> Because the [Id] field is a "READ ONLY" value that is initialised by the Server and does not "Cascade" back to the Client, 
    ''' the [Id] value must be returned as an "OUTPUT" parameter. 
    ''' </remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder()
        ' CreatedDateTime is not in the column list. The value set in AddNew is held in the
        ' DataRow only and is not sent by this command.
        sbSql.Append("INSERT INTO [dbo].[BatchMarket](")
        sbSql.Append(DISPLAY_FIELDNAME)
        sbSql.Append(", MarketId")
        sbSql.Append(", DeletedDate")
        sbSql.Append(") VALUES(")
        sbSql.Append(" @BatchId")
        sbSql.Append(", @MarketId")
        sbSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so identities
        ' from triggers or other sessions are not picked up. The new row's ConcurTimeStamp is read
        ' in the same batch so a following update can pass its check.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BatchMarket] WHERE BatchMarketId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSql.ToString)
    End Function

    ''' <summary> Return the parameterised base SQL Command with which to UPDATE a record
    ''' (IMPORTANT, to reset the 'ConcurTimeStamp' field from the database)
    ''' </summary>
    ''' <returns>DbCommand</returns>
    ''' <remarks>!!! IMPORTANT !!!
    ''' To automatically reset the 'ConcurTimeStamp' field, you MUST ensure that the 'WHERE' clause checks that the 'ConcurTimeStamp' matches, as below.
    ''' If there is no match then 0 rows will be updated, thus triggering the concurrency error message.
    '''    sbSql.Append(" WHERE [Id] = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ''' </remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSql As New StringBuilder()
        sbSql.Append("UPDATE [dbo].[BatchMarket] SET ")
        sbSql.Append(MyBase.SaveRecordUpdateSQLGet())
        ' The timestamp test is the concurrency check. If the stored ConcurTimeStamp differs from
        ' the one sent in, no row is updated and SaveRecord returns ConcurrencyError.
        sbSql.Append(" WHERE BatchMarketId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The update changes the rowversion. This SELECT returns the new value through the
        ' InputOutput parameter, and echoes the key into @ReturnId so both commands expose the
        ' same outputs.
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BatchMarket] WHERE BatchMarketId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        'Add the Primary Key Where clause
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
        Return cmd
    End Function

    ''' <summary>Adds/Sets the Command Parameters and details, to a DbCommand Object, based on the Implementing Database Type (Oracle, SQL server etc)
    ''' (IMPORTANT, to reset the 'ConcurTimeStamp' field from the database)
    ''' !!! IMPORTANT !!!
    ''' For the concurrency check to work, you MUST add the 'ConcurTimeStamp' parameter (as below) and your SQL must use the 'ConcurTimeStamp' parameter to check the record has not been updated
    ''' </summary>
    ''' <param name="myDb">The current implementing database object, includes any declared parameters </param>
    ''' <param name="myDbCommand">SQL Command</param>
    ''' <param name="bIsInsert">Is this an INSERT DDL DbCommand</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)
        'Add the SQL 'Where' parameter to ensure that the record being updated has the last known 'ConcurTimeStamp' value
        'IMPORTANT, ensure that your SQL contains  "WHERE ... AND ConcurTimeStamp = @ConcurTimeStamp" and Me.ConcurTimeStamp is set by the calling layer 

        'NOTE: If you have any AutoGenerated fields (i.e. "ID" in the table that is a primary key and identity, then these must be declared as Paramters in above code)
        'The Value of the 'ConcurTimeStamp' field is passed back as an 'OUT' parameter 
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        '--Set up the TimeStamp Concurrency check DB parameters
        '-- [1] Parameter for passing in the concurrency timestamp in UPDATE statements
        '--     For INSERT statements, no value or parameter is required, but it is required as an OUTPUT parameter, so retrieve that from the SQL Command
        Dim TimeStampParameter As System.Data.SqlClient.SqlParameter
        ' The DirectCast requires the command to be a SqlClient SqlCommand. Any other provider
        ' behind mDb fails here with InvalidCastException.
        TimeStampParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' bIsInsert must agree with mbIsNew, which picked the command text in
        ' SaveRecordDbCommandCreate. SaveRecord passes mbIsNew for both, so they match.
        If bIsInsert Then
            '--For a new record, the concurrency checking Column is an OUTPUT parameter
            TimeStampParameter.Direction = ParameterDirection.Output
        Else
            '--For Updates, this column is both an INPUT (original value) and OUTPUT (new value) parameter
            TimeStampParameter.Direction = ParameterDirection.InputOutput
            ' For updates the record's current timestamp is sent in. If it is Nothing, the WHERE
            ' comparison cannot match and the update affects no rows.
            TimeStampParameter.Value = Me.ConcurTimeStamp
        End If

        '-- OUTPUT Primary Key Value, Places Returned Primary Key Parembey Value in Property
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary> Return a the result of a server validation for this record. Errors are passed back in a generic list format.
    ''' </summary>
    ''' <returns>Array of rule violations</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'For this object, validate if any have already been captured
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        ' A zero BatchId or MarketId is reported against its own field. Both errors can come back
        ' in one list.
        If Me.BatchId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Batch must be specified."))
        If Me.MarketId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.MarketId, "Market must be specified."))
        '-- Record is OK
        Return errors
    End Function

    ''' <summary> Adds the result of a server validation for this record, that requires a database call. 
    ''' Errors are passed back in a generic list format.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' For an update, a timestamp that no longer matches the stored row is reported as a
        ' validation error, before any UPDATE is attempted.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary> Return a TRUE if the earlier retrieved current ConcurTimeStamp matches the current DB value.
    ''' If there is no current Database value (because the record has been deleted) or if the UPDATE failed for another reason, 
    ''' then this function will return FALSE. 
    ''' [Note for some component brokers, a difference in TimeStamp values may cause an OPTIMISTIC CONCURRENCY exception to be raised rather than a False function return value.]
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True    'Exit immediate where BatchMarkets.ConcurTimeStamp column has not been defined

        'Only need to check if the concur timestamp for the record being updated matches the concurtimestamp value in the table 
        '(Other fields that are not changed need not be included in the check)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The lookup uses OldId, the key the record was loaded under, together with the
            ' timestamp held in the DataRow.
            .Id("=") = CType(Me.OldId, Integer)
            '--Set the ConcurTimeStamp to check the DB value against
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#Region "Delete Child Objects"
    ''' <summary>  Performs server side record delete, By Primary Key. 
    ''' Handles "Soft Deletes", where required, by setting the DeletedDate to Today's date.
    ''' </summary>    
    Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        '--Cannot delete a 'Created On the Fly' record'
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where BatchMarketId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                '-- Save is performed by the Server, Save the record using the Interface to Save the record on the Server
                '-- Pass in a reference to the Database Provider Interface, populated by the Class implementing the interface.
                Dim result As New MethodResult

                ' On the data-service path the delete is done remotely, with EnforceDelete passed
                ' along. Broadcast uses the value argument.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
                    If broadCastEvents Then
                        '-- Tell all other clients that this object has been changed/added so they can refresh (if applicable)
                        Broadcast(IObjectEvents.zalbeRexAction.rObjectDeleted, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result

            Case Else
                Try
                    'Open the Record to check if IsDeleted Flag'
                    Dim mr = Me.OpenRecord(value)
                    ' When the stored DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, the record counts as already deleted. Successful is
                    ' returned without running the delete or the audit.
                    If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)    ' Already Deleted
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

                    ' The checks run in a fixed order: delete permission, then child records, then
                    ' this row. Any failure returns before the delete command is executed.
                    mr = DeleteRecordOK(value, True)       '-- Check if this record can be deleted before deleting the record
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                    mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

                    'If not already deleted, then delete it 
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                        Using myCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using
                    End With
                    ' RecordIsDeleted and the delete audit are set only after the delete command
                    ' has run without an exception.
                    Me.RecordIsDeleted = True
                    MyBase.DeleteRecordAudit()
                    If broadCastEvents Then
                        '-- Tell all other clients that this object has been changed/added so they can refresh (if applicable)
                        Broadcast(IObjectEvents.zalbeRexAction.rObjectDeleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    If TypeOf ex Is SqlException Then
                        ' Only this Number value is turned into the foreign-key constraint
                        ' message. Every other exception falls through to the generic message.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Batch Market' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Method to check if all the required Key dependencies allow the record to be deleted
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>Called from BusinessObjectClass.DeleteRecord </remarks>
    Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                '-- Save is performed by the Server, Save the record using the Interface to Save the record on the Server
                '-- Pass in a reference to the Database Provider Interface, populated by the Class implementing the interface.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) = True Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Fail       ' / RecordDoesNotExist
                End If
                Return mr

            Case Else
                Dim msg As String = Me.ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                Else
                    If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    If Len(mr.WarningMessage) > 0 Then Return mr
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                    Return mr
                End If
        End Select

    End Function

    ''' <summary>
    ''' Performs server side record deletes, Deletes a number of individual Records.
    ''' Handles "Soft Deletes", where required, by setting the DeletedDate to Today's date.
    ''' </summary>
    ''' <param name="ids">Values of Primary Keys to be deleted</param>
    ''' <returns> Type IMethodResult </returns>
    Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New BatchMarket(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records in the Database Table.
    ''' </summary>    
    ''' <returns> Type IMethodResult </returns>
    Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A new FilterArguments keeps its default DeletedDate filter. EnforceDelete is not changed
        ' here, so that filter stays unless the flag is already set.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            '- MethodResultStatus.Successful to all non deleted records',

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Batch Market", ex)
        End Try
    End Function
#End Region

#Region "Delete Records by Foreign Key"
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters is called only when EnforceDelete is set. Only then does the
        ' foreign-key delete start without the default DeletedDate filter added by the
        ' constructor.
        If Me.EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Function DeleteRecordsByBatchId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BatchId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Function DeleteRecordsByMarketId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region


#Region "ReActivate Deleted Record"

    ''' <summary>
    ''' ReActivates a previously deleted record
    ''' </summary>
    ''' <paramitem name="value"></param>    
    ''' <remarks>Deletion and Re-Activation must be performed at the same Server Type level, or data corruption errors will occur. 
    ''' i.e. If deletion takes place within the RadSysDataService, then ReActivation must also take place within RadSysDataService, 
    ''' as opposed to initiating a ReActivation a Client Process. Use Inherited classes if required.</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub   'Exit immediately if this object does not use a DeletedDate field

        'Retrieve the object with a record deleted date (i.e. Don't initialise a New record with a Deleted Date of Torvovia.Interfaces.Constants.EmptyDateValue) 
        Dim objBatchMarket As New BatchMarket(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = objBatchMarket.OpenRecord(value)
        ' Reactivation throws ApplicationException on failure instead of returning a result.
        ' Callers must catch it.
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

        'Record the original Deleted Date and update the record so it is marked as ReActivated
        Dim originalDeletedDate As DateTime
        ' The parent's deletion time is moved back one minute, so child records deleted slightly
        ' earlier also match. For example, a DeletedDate of 14:05:30 passes 14:04:30 to
        ' ReActivateChildRecords.
        originalDeletedDate = objBatchMarket.DeletedDate.AddMinutes(-1)     'ReActivate any child records deleted within one min of original BatchMarket record deletion
        objBatchMarket.DeletedDate = Constants.EmptyDateValue   'ReActivate the record
        ' The parent is saved, and so marked active, before ReActivateChildRecords runs. This is
        ' the order ReActivateChildRecords depends on.
        mr = objBatchMarket.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

        'Finally, ReActivate any child records that have been previously deleted at the same time. 
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' ReActivates any child records that have been previously deleted at the same time as the parent record. 
    ''' </summary>
    ''' <param name="value">The ID of the Parent BatchMarket</param>
    ''' <param name="originalDeletedDate">The deleted date of the parent BatchMarket</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        'Important!!!! You must mark at least the BatchMarket as ReActivated, before calling this code, because if ReActivation fails, then the record is REMOVED.

        'Optionally reactivation of child records(or other non dependent instances) can take place HERE

        'No messages are displayed when re-activating, so that messages are not displayed to the use within a script. 

    End Sub

#End Region

#Region "Fetch Related functions"

#Region "Create Objects By Foreign Key"

#End Region

#End Region

#Region "ListAsDataTable functions"

    Function BatchMarkets() As IQueryable(Of BatchMarket)
        Return BatchMarkets(New FilterArguments)
    End Function

    Private Function BatchMarkets(filterArgs As IFilterArguments) As IQueryable(Of BatchMarket)
        Dim objectCollection = New List(Of BatchMarket)
        Dim sqlSelect As String, sqlOrderBy As String
        sqlSelect = "SELECT  BatchMarketId, BatchId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BatchMarket]"
        sqlOrderBy = String.Empty
        Dim datTable As DataTable
        Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        Dim newObject As BatchMarket
        For Each row As DataRow In datTable.Rows
            newObject = New BatchMarket(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(row)
            objectCollection.Add(newObject)
        Next
        ' The result is an in-memory copy. Further LINQ operators on it run in memory, not in SQL.
        Return objectCollection.ToArray.AsQueryable
    End Function

    ''' <summary>Populate a datatable using the current filter arguments and return to the client application.
    ''' </summary>    
    ''' <returns>DataTable</returns>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sqlSelect As String, sqlWhere As String, sqlGroupBy As String, sqlOrderBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                ' For the data-service client types the list comes from DalvaVanProvider, and the
                ' local SQL below is not used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)      'Broker objectter

            Case Else
                '--check for array list filter
                Select Case filterArgs.OptionalStringArgument
                    ' In Visual Basic a Nothing string compares equal to "", so a null
                    ' OptionalStringArgument also takes this branch. Any other value throws
                    ' SystemException.
                    Case ""       'No arraylist filter
                        sqlSelect = Me.LIST_SQL
                        sqlOrderBy = Me.LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else     'array list filter
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using

        End Select

    End Function

    ''' <summary>Populate a datatable using the ListBoxItem SQL and current filter arguments and return to the client application.
    ''' </summary>    
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim strSql As String, sqlOrderBySql As String, sqlGroupBySql As String, strWhereSql As String, strGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""      ' code for [_No Arraylist Filter_] Option
                sqlGroupBySql = ""
                sqlOrderBySql = ""
                ' The LEFT OUTER JOIN keeps links whose Batch row is missing. Their Batch column
                ' comes back null.
                strSql = "SELECT  [dbo].[BatchMarket].BatchMarketId As [ID], [dbo].[Batch].BatchCode AS [Batch]" & _
                    " FROM [dbo].[BatchMarket] " & _
                    " LEFT OUTER JOIN [dbo].[Batch] ON [dbo].[BatchMarket].BatchId = [dbo].[Batch].BatchId"

                sqlOrderBySql = " ORDER BY dbo.Batch.BatchCode ASC"
            Case Else   ' code for other Arraylist Filter option
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, strSql, strWhereSql, sqlOrderBySql, sqlGroupBySql)

    End Function

    ''' <summary>
    ''' For use by classes that inherit the BatchMarket object.
    ''' Performs additional 'unique' filtering, on the already filtered datarow collection, to ensure that inherited key values are unique
    ''' </summary>    
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns>Boolean</returns> 
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        'Test if the current record's fields are unique, if not then remove it from the database table.
        Dim uniqueFields As String()
        ReDim uniqueFields(-1)
        ' The unique field list comes from the base class mapping. Starting from an empty array
        ' means no fields are fixed by this class.
        uniqueFields = MyBase.GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

#End Region

#Region "ListAsXXX functions"

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A null filterArgs is replaced by a new one, so the default DeletedDate filter still
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments      'Can be called with a null filterArgs value, if no filtering is required

        Dim strSelectSql As String, strWhereSql As String, strGroupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""      ' code for [_No Arraylist Filter_] Option
                ' The INNER JOINs leave out any link whose Batch or Market row is missing.
                strSelectSql = "SELECT [dbo].[BatchMarket].BatchMarketId AS [ID], [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market], [dbo].[BatchMarket].DeletedDate AS [Deleted Date], [dbo].[BatchMarket].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[BatchMarket]  INNER JOIN dbo.[Batch] ON [dbo].[BatchMarket].[BatchId] = dbo.[Batch].[BatchId] INNER JOIN dbo.[Market] ON [dbo].[BatchMarket].[MarketId] = dbo.[Market].[MarketId]"
                strGroupBySql = ""
            Case Else   ' code for other Arraylist Filter option
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, strSelectSql, strWhereSql, orderBySql, strGroupBySql)
    End Function

    ''' <summary>Populate a dataset based on the type of fetch required and return it to the calling program
    ''' </summary>
    ''' <param name="filterArgs">interface to the filter parameters.</param>    
    ''' <returns>DataSet</returns>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)      'Broker object

            Case Else
                '***** This object does not fetch a DataSet. *****
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>Perform an operation using the Client supplied parameters
    ''' </summary>
    ''' <param name="methodName">String parameter, based on the type of Operation required</param>
    ''' <param name="szData">delimeted string that has to be decoded.</param>
    ''' <returns>Boolean</returns>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                '***** This object does not Perform Generic Operations. *****        
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>Perform an operation based on the instructions in the DataSet parameter.
    ''' Can be used to create SQL, upload the contents of a Dataset to the server, calculate aggregate values etc.
    ''' As is the case with a Dataset, this method can receive multiple DataTables and be used to populate multiple records in the database tables.
    ''' </summary>
    ''' <param name="fetchName">String parameter, based on the type of Operation required</param>
    ''' <param name="datSet">A populated DataSet received from the Client Application</param>    
    ''' <returns>Boolean</returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientScadaServer, ISystemArguments.ClientTypeIndex.rClientWCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Returns a strongly typed List of objects
    ''' </summary>
    ''' <returns>List(Of BatchMarket)</returns>    
    Public Function ListAsBatchMarkets() As List(Of BatchMarket)
        Return ListAsBatchMarkets(Nothing)
    End Function

    ''' <summary>
    ''' Returns a strongly typed List of objects
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments</param>
    ''' <returns>List(Of BatchMarket)</returns>    
    Public Function ListAsBatchMarkets(ByVal filterArgs As IFilterArguments) As List(Of BatchMarket)
        ' This list always queries mDb directly. There is no client-type branch here, unlike
        ' ListAsDataTable.
        Dim objectCollection = New List(Of BatchMarket)
        Dim sqlSelect As String, sqlOrderBy As String
        sqlSelect = "SELECT  BatchMarketId, BatchId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BatchMarket]"
        sqlOrderBy = String.Empty
        Dim datTable As DataTable
        Using myCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Dim newObject As BatchMarket
        For Each row As DataRow In datTable.Rows
            newObject = New BatchMarket(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(row)
            objectCollection.Add(newObject)
        Next
        Return objectCollection
    End Function

    Public Function BatchMarketsByBatchId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        ' The DeletedDate ">=" filter is set on the new arguments before BatchId. The same pairing
        ' is used by every ByBatchId, ByMarketId and ByDeletedDate helper and by the RecordCountBy
        ' functions below.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return BatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

    Public Function ListAsDataTableByBatchId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function ListAsBatchMarketsByBatchId(ByVal value As Integer, deletedDate As DateTime) As List(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsBatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

    Public Function BatchMarketsByMarketId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return BatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

    Public Function ListAsDataTableByMarketId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsDataTable(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function ListAsBatchMarketsByMarketId(ByVal value As Integer, deletedDate As DateTime) As List(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsBatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return FetchListForComboControl(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

    Public Function BatchMarketsByDeletedDate(ByVal value As DateTime) As IQueryable(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return BatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function ListAsBatchMarketsByDeletedDate(ByVal value As DateTime) As List(Of BatchMarket)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsBatchMarkets(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function

#End Region

#Region "RecordCountBy functions"

    ''' <summary>
    ''' Counts use the same filters as the matching list helper, so a count and its list agree for
    ''' the same arguments.
    ''' </summary>
    Public Function RecordCountByBatchId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return Me.RecordCount(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function RecordCountByMarketId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return Me.RecordCount(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)     'Allow recently Deleted Batch Markets to be retrieved
    End Function
#End Region

#Region "New Overloaded"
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

#End Region


#Region "Business & Database specific Validation and Processing"

    ''' <summary>
    ''' Common New Logic for any object creation that is not a cloned Object.
    ''' </summary>    
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'Initialise Class Name and Floor SQL behaviour 
        Me.ClassNameAsWords = ClassNameToText
        ' Turns on the soft-delete behaviour this class relies on: deletes set DeletedDate, and
        ' the default filters leave out deleted rows.
        Me.UsesDeletedDate = True
    End Sub

    Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  BatchMarketId, BatchId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BatchMarket]"
    End Function

#End Region

    ''' <summary>
    ''' SELECT returns all fields from a single record. This Read/Write property is used to Initialise an existing object with record data, as well update
    ''' a data in a DataRow.
    ''' </summary>    
    ''' <remarks>SELECT should be applicable to all servers, regardless of database type</remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get

        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A row is created first when the object has none, so record data can be applied to an
            ' object that was never opened.
            If (mDataRow Is Nothing) Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(Value, Me.mDataRow)
            ' OldId takes the loaded key, so a later update targets this row.
            OldId = ID      'Set the primary key value based on the value returned from the record

            ' A key of 0 marks the record as new, so a save from this state inserts.
            mbIsNew = (CType(mDataRow("BatchMarketId"), Integer) = 0)
            ' Deleted state is rebuilt from DeletedDate rather than carried in the record data.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)    'No DeletedDate = Not Deleted
        End Set

    End Property

#Region " DataTable Initialisation - Auto-Generated"

    Protected Overrides Sub mDataTableInit()
        '- Initialise mDataTable
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("BatchMarketId", GetType(Integer))
            ' 0 is the unsaved-key value checked by RecordData, OpenRecord and DeleteRecord.
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 means no batch has been chosen yet. The Batch property checks for it.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("MarketId", GetType(Integer))
            ' -1 means no market has been chosen yet. The Market property checks for it.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region


End Class
