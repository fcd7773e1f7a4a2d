Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
<DataContract()> _
Public Class PlantingMarket
	Inherits BaseBusinessClass

  ''' <summary>
  ''' Besides being the display field, this constant is the column name in filters and in the INSERT
  ''' list, and the SQL parameter name. Changing it affects all three.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PlantingId"
  Public Const ClassNameToText As String = "Planting Market"
  Public Const TABLE_NAME As String = "[dbo].[PlantingMarket]"

  Public SkipDbUniquesness As Boolean

#Region " Filter Arguments "

  ''' <summary>
  ''' Pass this object as a filter argument to the GetRecord or DeleteRecord functions. 
  ''' Set the values in this object to the criteria you wish to use in the filter. 
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      ' Every new FilterArguments starts with a default DeletedDate parameter. Methods that call
      ' ClearFilterParameters before setting their own criteria drop it, and so also see
      ' soft-deleted rows.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    ''' <summary>
    ''' The supplied id is added automatically as an equality filter. Note that ID is always the PrimaryKey.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingMarketId", 0) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PlantingMarketId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketId", 0) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
      End Set
    End Property


    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Optionally sets a filter for when the Deleted Date is between Dates From and To
    ''' </summary>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub


    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Optionally sets a filter for when the Created Date Time is between Dates From and To
    ''' </summary>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub


    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing) 'Default value id 0. Avoid returning null
      End Get
      Set(ByVal value As Byte())
          SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property
  End Class

#End Region

  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PlantingMarket.FilterArguments
  End Function

  ''' <summary>
  ''' Takes a Field Name from the PropertyInfo and returns the <c>DataTable</c> column name. 
  ''' Inheriting classes may override, call the shadowing method with new 
  ''' handling for a custom field name mapping and finally expose the 
  ''' override as protected <c>GetPropertysFieldName</c> .
  ''' </summary>
  ''' <param name="m"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' Only these property names can be used in filter expressions. Any other name throws
    ' NotSupportedException, and ID maps to the primary key column.
    Select Case m.Name
      Case "ID"
        Return "PlantingMarketId"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "MarketId"
        Return "MarketId"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides Function ToString() As String
    ' The text is the PlantingId number only, as built by UniqueDescription.
    Return UniqueDescription
  End Function
  ''' <summary>
  ''' Overides the base class function to rename the ID property and add any fields that make the record unique.
  ''' </summary>
  ''' <value></value>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get

      Dim sb As New System.Text.StringBuilder

      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(Me.PlantingId.ToString)

      Return sb.ToString
    End Get
  End Property


	''' <summary>
	''' Specifies a property than can be used to find this record. Defaults to the ID property.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return ""
		End Get
	End Property


  ''' <summary>
  ''' Defines the primary key field name for the table.
  ''' </summary>
  ''' <value></value>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PlantingMarketId"
    End Get
  End Property


  ''' <summary>
  ''' Defines the field values the list is build on.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
        Return "PlantingMarketId"
    End Get
  End Property

  ''' <summary>
  ''' Defines the default display field value the list is build on.
  ''' </summary>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PlantingMarket.DISPLAY_FIELDNAME
    End Get
  End Property


  ''' <summary>
  ''' Defines the primary table the class performs database operations on.
  ''' </summary>
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PlantingMarket.TABLE_NAME
    End Get
  End Property

 
  ''' <summary>
  ''' Overides the base class function to test if the OldId has changed from the saved Id.
  ''' The base class tests that property against the cached field value.
  ''' <seealso cref="BaseBusinessClass.ObjectHasBeenUpdated" />
  ''' </summary>
  ''' <value></value>
  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property


  ''' <summary>
  ''' A generic alias to the primary key property PlantingMarketId.
  ''' </summary>
  ''' <value></value>
  Public Overrides Property ID() As Object
    Get
      ' A DBNull key is reported as 0, the same value that marks an unsaved record elsewhere.
      If IsDBNull(mDataRow("PlantingMarketId")) Then
        Return 0
      Else
        Return mDataRow("PlantingMarketId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PlantingMarketId") = DBNull.Value
      Else
        mDataRow("PlantingMarketId") = value
      End If
    End Set
  End Property

#Region " Custom Objects "

  'Objects that represent currently set id fields. 
  Private _planting As Planting

#End Region

#Region " Persisted Properties "
#Region " Property PlantingId attributes as integer = Me.mDataRow(DISPLAY_FIELDNAME)  "

	''' <summary>
	''' Gets or sets a value for the get.
	''' <para/>
	''' Returns an integer value.
	''' <para/>
	''' Get: If mDataRow is null then Exception. Else Return Me.mDataRow(PlantingId) as an integer.
	''' <para/>
	''' The Set will set the property value.
	''' </summary>
	<DisplayName("Planting")> _
	<RadPropertyKey("[dbo].[PlantingMarket]", DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Planting is required")> _
    <DataAnnotations.UIHint("DDLPlantings")> _
  <RadListFilter(True, 0)> _
  Public Property PlantingId() As Integer
    Get
      ' CInt throws on DBNull. New rows carry the column default of -1.
      Return CInt(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(ByVal value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property

#End Region

  Public ReadOnly Property Planting() As Planting
    Get
      ' The related Planting is created once and cached. It is reopened only when the cached ID
      ' differs from PlantingId, so repeated reads do not query the database again.
      If _planting Is Nothing Then
        _planting = New Planting(mSysArgs, mDbTransaction)
        _planting.AddNew()
      End If

      With _planting
        If CInt(.ID) <> Me.PlantingId Then
          If Me.PlantingId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(Me.PlantingId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is dropped before throwing, so the next read builds a fresh instance
              ' instead of keeping a half-opened one.
              _planting = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If 'Result
          End If 'Me.PlantingId <> -1
        End If 'CInt(.ID) <> Me.PlantingId
      End With 'Planting

      Return _planting
    End Get
  End Property

#Region " Property MarketId attributes as integer = Me.mDataRow(DISPLAY_FIELDNAME)  "

	''' <summary>
	''' Gets or sets a value for the get.
	''' <para/>
	''' Returns an integer value.
	''' <para/>
	''' Get: If mDataRow is null then Exception. Else Return Me.mDataRow(MarketId) as an integer.
	''' <para/>
	''' The Set will set the property value.
	''' </summary>
	<DisplayName("Market")> _
    <RadPropertyKey("[dbo].[PlantingMarket]", "MarketId")> _
    <Required(ErrorMessage:="Market is required")> _
    <DataAnnotations.UIHint("DDLMarkets")> _
  <RadListFilter(True, 0)> _
  Public Property MarketId() As Integer
    Get
      Return CInt(mDataRow("MarketId"))
    End Get
    Set(ByVal value As Integer)
      mDataRow("MarketId") = value
    End Set
  End Property

#End Region

  'Objects that represent currently set id fields. 
  Private _market As Market

#End Region

  Public ReadOnly Property Market() As Market
    Get
      If _market Is Nothing Then
        _market = New Market(mSysArgs, mDbTransaction)
        _market.AddNew()
      End If

      With _market
        If CInt(.ID) <> Me.MarketId Then
          If Me.MarketId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(Me.MarketId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is dropped before throwing, so the next read starts from a fresh Market
              ' instance.
              _market = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If 'Result
          End If 'Me.MarketId <> -1
        End If 'CInt(.ID) <> Me.MarketId
      End With 'Market

      Return _market
    End Get
  End Property

#Region " Property DeletedDate attributes as Date = Me.mDataRow(""DeletedDate"") "

    ''' <summary>
    ''' Gets or sets a value for the get.
    ''' <para/>
    ''' Returns a date value.
    ''' <para/>
    ''' Get: If mDataRow is null then Exception. Else Return Me.mDataRow("DeletedDate") as a date.
    ''' <para/>
    ''' The Set will set the property value.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PlantingMarket]", "DeletedDate")> _
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. New rows avoid that because the column defaults to
            ' EmptyDateValue and AddNew sets it explicitly.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)

            ' Nothing for a Date is Date.MinValue. A cleared date is therefore stored as
            ' EmptyDateValue, the value every other check treats as not deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If

            ' RecordIsDeleted is kept in step with the stored value: only EmptyDateValue counts as
            ' active.
            If value = Constants.EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If

            mDataRow("DeletedDate") = value
        End Set
    End Property

#End Region

#Region " Property CreatedDateTime attributes as Date = Me.mDataRow(""CreatedDateTime"") "

    ''' <summary>
    ''' Gets or sets a value for the get.
    ''' <para/>
    ''' Returns a date value.
    ''' <para/>
    ''' Get: If mDataRow is null then Exception. Else Return Me.mDataRow("CreatedDateTime") as a date.
    ''' <para/>
    ''' The Set will set the property value.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PlantingMarket]", "CreatedDateTime")> _
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

#End Region

  <DisplayName("Concur Time Stamp")> _
        <RadPropertyKey("[dbo].[PlantingMarket]", "ConcurTimeStamp")> _
  <DataAnnotations.UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

  ''' <summary>
  ''' Calls the standard <c>ClearFields</c> and then populates specific fields from field arguments.
  ''' </summary>
  ''' <remarks>Calls the standard <c>ClearFields</c> and then populates specific fields from field arguments.</remarks>
  Public Overrides Sub AddNew()
    ' AddNew always replaces the row with a fresh one from CreateDataRow, so column defaults apply
    ' before CreatedDateTime and DeletedDate are set.
    mbIsNew = True
    OldId = 0 'Set the OldId to 0
    RecordIsDeleted = False 'Mark Deleted Status as false
    mDataRow = CreateDataRow()
    ' This timestamp lives on the in-memory row only. The INSERT statement does not send it.
    mDataRow("CreatedDateTime") = DateTime.Now()
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub
  ''' <summary>
  ''' All field values are kept; only the key and new-state flags reset, so the next save inserts a
  ''' copy. Any kept ConcurTimeStamp is ignored on insert because that parameter is output only.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0 'Set the OldId to 0
    mDataRow("PlantingMarketId") = 0
  End Sub


  ''' <summary>
  ''' Clears current field values and sets up parameters using filterArgs and then calls a Boolean <c>RecordExists</c> function. 
  ''' <seealso cref="RecordExists" >RecordExists Operation</seealso>
  ''' </summary>
  ''' <returns>Whether the unique index held in the filter arguments exists.</returns>
  ''' <remarks>
  ''' Returns whether the object's unique index exists. 
  ''' Takes a standard filter arguments object, defined as a derived BaseFilterArguments class, 
  ''' and uses that information to extract the required field from the MetaData and return any associativity.
  ''' </remarks>
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function


  'Handles both Short and String Id values - or any value passed as an Object.
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' A DBNull value returns False without a query. Nothing converts to 0 through CInt and is
    ' looked up as id 0.
    If IsDBNull(value) Then
      Return False
    End If

    Dim filterArgs As New PlantingMarket.FilterArguments
    With filterArgs
      ' Clearing removes the default DeletedDate parameter, so an existence check by id also finds
      ' soft-deleted rows.
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A SQL Server specific override that sets the standard field values for the DataRow.
  ''' </summary>
  ''' <param name="dataRow">The DataObject DataRow to be initialised with the table default values.</param>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    'Get the default values for this table and store in the DataRow
    Dim sysargs As ISystemArguments
    sysargs = mSysArgs
    ' A second instance is built only to take a fresh row from its table, so the defaults set in
    ' mDataTableInit reach the row being initialised.
    Dim cls As New PlantingMarket(sysargs, mDbTransaction)
    Dim sampleRow As DataRow = cls.mDataTable.NewRow()
    InitDataRow(dataRow, sampleRow, PlantingMarket.FieldNames.ToArray)
  End Sub


  ''' <summary>
  ''' Gets the Id associated with the code value passed as a parameter.
  ''' <seealso cref="GetIdByCode(Of T)(ByVal value As String)" />
  ''' </summary>
  ''' <param name="value">The code whose associativity you want to find.</param>
  ''' <returns>The code's associativity.</returns>
  ''' <remarks>
  ''' Takes a single parameter that represents the contents of a code that has associativity with the current table.
  ''' An exception occurs here if multiple records exist for the same code as the code should be unique over the table.
  ''' <note>All code values must be defined in the MetaData that defines the column name and whether it represents a code.</note>
  ''' </remarks>
  Public Shadows Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function


  ''' <summary>
  ''' Returns an array of all the fieldnames for the object.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return PlantingMarket.FieldNames.ToArray
  End Function

  ''' <summary>
  ''' Clears current field values and sets up parameters from the passed in value and then calls an Boolean <c>OpenRecord</c> function. 
  ''' <seealso cref="OpenRecord" >OpenRecord Operation</seealso>
  ''' </summary>
  ''' <param name="value">The Id value that sets the OpenRecord parameter list.</param>
  ''' <returns>A flag indicating whether the data row has been populated from a corresponding record.</returns>
  ''' <remarks>
  ''' <para>Populates the DataObject DataRow from table records defined by a single PrimaryKey value.</para>
  ''' We use a generic <c>Object</c> parameter as it can be of differing data types.
  ''' <para>Configures a specific <c>FilterArguments</c> Object with the Id and then calls the overloaded OpenRecord function.</para>
  ''' </remarks>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' Id 0 fails without a query. Non-numeric values throw from CInt instead of returning a
    ' result.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
    End If

    Dim _newFilterArguments As New PlantingMarket.FilterArguments
    With _newFilterArguments
      ' Clearing the defaults lets OpenRecord load a soft-deleted row. DeleteRecord relies on this
      ' to read DeletedDate, and ReActivateRecord relies on it to open a deleted record.
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With

    Return OpenRecordByFilterArguments(_newFilterArguments)
  End Function


  ''' <summary>
  ''' Defines a filter using the FilterArgs and then fetches the first record matching the filter criteria.
  ''' <seealso cref="OpenRecordByFilterArguments" />
  ''' </summary>
  ''' <param name="filterArgs">Allows the programmer to set specific filter criteria.</param>
  ''' <returns>A flag indicating whether a record matching the filter criteria was found.</returns>
  ''' <remarks>
  ''' Populates the DataObject DataRow as defined by the filter parameters.  
  ''' This function calls <c>OpenRecordByFilterArguments</c> which, if unique constraint criteria are not met 
  ''' i.e. there are duplicate records for the set filter, throws an exception.
  ''' Takes a standard <c>FilterArguments</c> object, i.e. a <c>FilterArguments</c> object defined within <c>PlantingMarket</c> as a derived <c>BaseFilterArguments</c> class,
  ''' and uses that information to extract the required field from the MetaData and return any associativity.
  ''' </remarks>
  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Dim result As IMethodResult = MyBase.OpenRecordByFilterArguments(filterArgs)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Return result
    End If

    Return result
  End Function

  ''' <summary>
  ''' Saves the current record and broadcasts the change.
  ''' </summary>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Validates and saves the current record, either through the data provider or directly to the database.
  ''' </summary>
  ''' <param name="broadCastEvents">Whether to broadcast the insert or update event.</param>
  ''' <returns>IMethodResult object.</returns>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result As IMethodResult = New MethodResult()
    Dim action As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Insert
    Else
      action = IObjectEvents.zalbeRexAction.Update
    End If

    Select Case mSysArgs.ClientType
      ' The provider and TCP paths hand the whole save to DalvaVanProvider. No local validation,
      ' change check or concurrency check runs here.
      Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
        Dim providerResult As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then
            ' Broadcast runs only after the provider reports success.
            Broadcast(action, ID)
          End If
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.ProviderError
        End If
        Return providerResult

      Case Else
        ' Reset on every save, so a stale flag from an earlier concurrency failure does not carry
        ' over.
        ReOpenRequired = False
        ' ValidateRecord must run first because ValidateRecordUsingDatabase appends to the list it
        ' returns.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' With no pending changes nothing is written, audited or broadcast, yet the save still
        ' reports Success.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
          Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Zero affected rows can only mean the key or timestamp in the WHERE clause no longer
          ' matched. ReOpenRequired tells the caller to reload before trying again, and the
          ' in-memory row is left as it was.
          If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          End If

          If mbIsNew Then
            ' For inserts the new identity comes back through ReturnId; updates keep their id.
            mDataRow("PlantingMarketId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
          End If
          ' The literal is never empty, so the returned timestamp is always copied back. The next
          ' update's WHERE clause compares against this value.
          If "ConcurTimeStamp".Length > 0 Then
            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
          End If

          SaveRecordAudit(action)
          ' DataRow.AcceptChanges marks the row Unchanged and makes the current values its
          ' originals. It runs only after the command and the audit have succeeded.
          mDataRow.AcceptChanges()
          If broadCastEvents Then
            Broadcast(action, ID)
          End If
          ' OldId becomes the saved id, so the next update's WHERE targets this row. After an
          ' insert that is the new identity.
          OldId = ID
          mbIsNew = False
          result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception becomes a failed result. mbIsNew and OldId are left unchanged, so a
          ' retry repeats the same insert or update.
          result = New MethodResult("Error Saving Planting Market", ex)
        End Try
        Return result
    End Select
  End Function


  ''' <summary>
  ''' This function acts like a factory to create DbCommand objects needed to manage the various data operations. 
  ''' <seealso cref="SaveRecordDbCommandCreate" />
  ''' </summary>
  ''' <param name="myDb">The Database Object </param> 
  ''' <param name="bIsInsert">Whether it is an Insert or Update command.</param> 
  ''' <returns>A DbCommand object.</returns>
  ''' <remarks>
  ''' This function creates a <c>DbCommand</c> object for the type of operation being performed. 
  ''' However, this is effectively an interface function to the overridable function <c>CreateInsertDbCommand</c> or <c>CreateUpdateDbCommand</c>, 
  ''' both of which can have database specific code.
  ''' </remarks>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    ' The SQL text is chosen from mbIsNew, while the parameter directions below are chosen from
    ' bIsInsert. The two must agree; SaveRecord keeps them in step by passing mbIsNew for
    ' bIsInsert.
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function


  ''' <summary>
  ''' Dynamically Creates an Insert <c>DbCommand</c> object.  It defines the text of the SQL command. 
  ''' <seealso cref="SaveRecord"/>
  ''' </summary>
  ''' <param name="myDb">The Database Object </param> 
  ''' <returns>An Insert DbCommand object.</returns>
  ''' <remarks>
  ''' SQL Server specific function that dynamically creates a <c>DbCommand</c> Object with any Input and Output Parameters.
  ''' Used by <c>SaveRecord</c> to dictate all the db work for inserting a record.
  ''' <para>Also specifies the Output Parameter for the ConcurrencyTimeStamp, if defined.</para>
  ''' <note>
  ''' For SQL Server 2008, in order to handle potentially concurring changes from other sources, we reselect the record being updated or inserted within the same transaction.
  ''' This allows manage a column containing a Rowversion type where SQL Server automatically calculates the value at record data change.
  ''' If the Rowversion has changed, this in effect tells the application that the record has been changed by some other thread and we use this value in the Update WHERE clause.
  ''' </note>
  ''' </remarks>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim sSql As StringBuilder = New StringBuilder
    With sSql
      .Append("INSERT INTO " & PlantingMarket.TABLE_NAME & "(")

			.Append(PlantingMarket.DISPLAY_FIELDNAME)
			.Append(", MarketId")
			.Append(", DeletedDate")
      .Append(") " & _
              "VALUES(")

      .Append(" @PlantingId")
      .Append(", @MarketId")
      .Append(", @DeletedDate")
      ' SCOPE_IDENTITY only sees identities created in this batch's scope, so an insert made by a
      ' trigger cannot supply the new id. The rowversion is read back in the same batch, so the
      ' first update can match on it.
      .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp " & _
              "FROM " & PlantingMarket.TABLE_NAME & " " & _
              "WHERE PlantingMarketId= SCOPE_IDENTITY()")

    End With
    'Create a SqlCommand which will insert the record
    Return myDb.GetSqlStringCommand(sSql.ToString)
  End Function

  ''' <summary>
  ''' Dynamically Creates an Update <c>DbCommand</c> object.  It defines the text of the SQL command and adds the Where Parameter value for the primary key. 
  ''' <seealso cref="SaveRecord"/>
  ''' </summary>
  ''' <param name="myDb">The Database Object </param> 
  ''' <returns>An Update DbCommand object.</returns>
  ''' <remarks>
  ''' SQL Server specific function that dynamically creates a DbCommand Object with any Input and Output Parameters.
  ''' Used by <c>SaveRecord</c> to dictate all the db work for updating a record.
  ''' It also adds in the standard Unique Index or Primary Key to the Where clause and specifies the the Output Parameter for the ConcurrencyTimeStamp, if defined.
  ''' <note>
  ''' For SQL Server 2008, in order to handle potentially concurring changes from other sources, we reselect the record being updated or inserted within the same transaction.
  ''' This allows manage a column containing a Rowversion type where SQL Server automatically calculates the value at record data change. 
  ''' If the Rowversion has changed, this in effect tells the application that the record has been changed by some other thread and we use this value in the Update WHERE clause.
  ''' If it is different, then we abort the Update with the return concurTimeStamp value set to Null.
  ''' If it is the same as the current record on disk, the Update succeeds.
  ''' </note>
  ''' </remarks>
  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
  'Get the SQL Script to update a record
    Dim sSql As StringBuilder = New StringBuilder
  sSql.Append("UPDATE " & PlantingMarket.TABLE_NAME & " SET ")
    sSql.Append(SaveRecordUpdateSQLGet)
  ' The row is matched on both the loaded key and the stored rowversion; if anyone else has saved
  ' the row since it was read, its ConcurTimeStamp differs, no row is updated, and SaveRecord
  ' reports a ConcurrencyError because zero rows were affected.
  sSql.Append(" WHERE PlantingMarketId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
  ' This SELECT also runs when the UPDATE matched nothing. SaveRecord then returns before it
  ' copies the output value back, so the in-memory row keeps the stamp it was loaded with.
  sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp " & _
                "FROM " & PlantingMarket.TABLE_NAME & " " & _
                "WHERE PlantingMarketId=@WhereId")

    'Declare a SqlCommand with the properly configured Update Statement
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

    'Add the ID of the record we wish to update. For update operations we should be working with an Old Id
  myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId) 'Use the existing Old ID
    Return cmd
  End Function

  ''' <summary>
  ''' Populates the Db Command object with Parameters and their values in the standard manner. It also adds the Output Parameter for the ConcurrencyTimeStamp, if defined.
  ''' </summary>
  ''' <param name="myDb">The Database Object.</param> 
  ''' <param name="myDbCommand">The <c>DbCommand</c> object being populated.</param> 
  ''' <param name="bIsInsert">Whether it is an Insert or Update command.</param> 
  ''' <remarks>  
  ''' Database specific function that creates and populates the <c>DbParameters</c> collection.
  ''' It also specifies the the Output Parameter for the ConcurrencyTimeStamp, if defined.
  ''' </remarks>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		' Parameter names must match the @ names in the INSERT and UPDATE text. DISPLAY_FIELDNAME
		' gives "PlantingId" here, so renaming that constant changes the parameter name too and
		' breaks @PlantingId.
		myDb.AddInParameter(myDbCommand, PlantingMarket.DISPLAY_FIELDNAME, DbType.Int32, Me.PlantingId)
		myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, Me.MarketId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

    'Add the Output Parameter for the ConcurrencyTimeStamp, if defined.
    'For SQL Server 2008, in order to handle potentially concurring changes from other sources, we reselect the record being updated or inserted within the same transaction.
    'This allows manage a column containing a Rowversion type where SQL Server automatically calculates the value at record data change.
    'If the Rowversion has changed, this in effect tells the application that the record has been changed by some other thread and we use this value in the Update WHERE clause.
    'If it is different, then we abort the Update with the return concurTimeStamp value set to Null.
    'If it is the same as the current record on disk, the Update succeeds.
    Dim concurTimeParam As SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert there is no stamp yet, so the parameter is output only and any value left on the
      ' row, such as one kept by Clone, is not sent.
      concurTimeParam.Direction = ParameterDirection.Output
    Else
      ' On update the stored stamp goes in for the WHERE comparison, and the new stamp comes back
      ' through the same parameter once the statement runs.
      concurTimeParam.Direction = ParameterDirection.InputOutput
      concurTimeParam.Value = ConcurTimeStamp
    End If

    'Create and add the ReturnId Output parameter for the SQL Server ID Value
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub


  ''' <summary>
  ''' The function to validate the property values. 
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    Dim errors As New Generic.List(Of IValidateRecordResult)

		' Only 0 is rejected. The -1 unset marker from the column default is not caught here.
		If Me.PlantingId = 0 Then
			errors.Add(New ValidateRecordResult(PlantingMarket.DISPLAY_FIELDNAME, "Planting must be specified."))
		End If

    If Me.MarketId = 0 Then
      errors.Add(New ValidateRecordResult("MarketId", "Market must be specified."))
    End If


    Return errors
  End Function

  ''' <summary>
  ''' Private constant for the message displayed when the concurrency check has failed.
  ''' Can be used in <c>ValidateRecordUsingDatabase</c> or any custom updates and data changes.
  ''' </summary>
  ''' <remarks>This message is passed to the IMethodResult class when the concurrency check fails.</remarks>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Performs a check against the database for unique indexes and also checks timestamps for concurrency.
  ''' </summary>
  ''' <param name="errors">Records whether errors occurred during the validation.</param>
  ''' <remarks>
  ''' <note type="warning">It is important to call the ValidateRecord method first as it populates the errors result arraylist that is passed in to this function. 
  ''' This function then adds any unique index or concurrency errors that are found.</note>
  ''' </remarks>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
    'Unique index errors trump concurrency errors as the concurrency error message would be
    'ambiguous if it is possible that there may be two records to which it could refer.

    'Check the timestamp to see it the record has been updated off-screen
    If Not IsTimeStampCurrent() Then
      ' A stale timestamp is reported as a validation error, so the save stops before any SQL is
      ' built.
      errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub


  ''' <summary>
  ''' This method performs a check against the Db to see if the time stamp has changed 
  ''' - indicating a change by another user. It uses the existing Old ID field value to get the current time stamp against disk.
  ''' </summary>
  ''' <returns>Boolean value whether the timestamp matches the value on disk.</returns>
  ''' <remarks>
  ''' This function tests whether the current ConcurTimeStamp field of the current Primary Key matches one disk.
  ''' </remarks>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    End If
    Dim filterArgs As New PlantingMarket.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' The check uses OldId, so it compares against the stored row this object was loaded from.
      .Id("=") = OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With

    Return IsTimeStampCurrent(filterArgs)

  End Function

  ''' <summary>
  ''' Deletes the current record.
  ''' <list type="bullet">
  ''' <item>
  ''' <description>Executes DeleteRecordOK to check for further parent or child dependencies.</description>
  ''' </item>
  ''' <item><description>Executes DeleteChildren to delete any multiple or single child dependencies.</description></item>
  ''' <item><description>Physically deletes the record.</description></item>
  ''' </list>
  ''' Actual processing and database operations occur within the delete event of the DB Transaction.
  ''' <seealso cref="IDbTransaction.Commit">IDbTransaction.Commit Event</seealso>
  ''' </summary>
  ''' <param name="value">The object primary key ID.</param>
  ''' <param name="broadCastEvents">Boolean value that if set will cause the object creation event record the event in the Class Identity object</param>
  ''' <param name="ignoreWarnings">Boolean value where if set which will bypass warnings raised during validation and no further checking for dependencies.</param>
  ''' <returns>The standard IMethodResult object which reflects the method operation result.</returns>
  ''' <remarks>By default, delete works on the single unique Primary Key Id.</remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Equals on a boxed value only matches an Integer zero. A zero of another type, or the string
    ' "0", passes this check and in the local branch reaches OpenRecord, which rejects it after
    ' CInt.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, _
              "Unable to delete " & Me.ClassNameAsWords & " & record where PlantingMarketId has not been specified.")
    End If

    Dim result As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
        result = New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.ProviderError
        End If
        Return result

      Case Else
        Try
          result = OpenRecord(value)

          'Check if the record has already been deleted by 3rd Party
          Dim millenium As DateTime = mSysArgs.GetServerDate(mDbTransaction)

          ' A DeletedDate earlier than the server's current time is taken as an existing delete.
          ' Unless EnforceDelete is set, the call then reports Success without writing anything.
          If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < millenium And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If

          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result 'Nothing to update. Record not found
          End If 'result.result
          result = DeleteRecordOK(value, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If 'result.result
          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If 'result.result

          Dim filterArgs As New PlantingMarket.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
          End With
          Using _cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            ExecuteNonQuery(mSysArgs, mDbTransaction, _cmd)
          End Using

          RecordIsDeleted = True

          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

          ' Failures with this error code are reported through the foreign-key message builder;
          ' any other failure gets the generic delete text.
          If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult("Error Deleting 'Planting Market' Record: " & ex.Message, ex)
        End Try
    End Select

  End Function

  ''' <summary>
  ''' Used to determine whether a record can be deleted.
  ''' </summary>
  ''' <param name="value">Primary Key identifier for the record.</param>
  ''' <param name="ignoreWarnings">Whether to perform a deeper validation check for further dependencies and conditions that would prevent the record from being deleted.</param>
  ''' <returns>IMethodResult object.</returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' In the local branch nothing fills ErrorMessage or WarningMessage, so both length checks see
    ' empty text and the method always ends in Success.
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)


    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
        'Delegate the call to the data provider.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return result


      Case Else
        Dim s As String = Me.ClassNameAsWords
        'Check the error message for code or database reference restrictions 
        'i.e. return as fail
        If Len(result.ErrorMessage) > 0 Then
          Return result
        End If

        'If we want to ignore other warnings, return success, 
        'as we would have already checked for errors.
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        'Check the warning message for dependant child records
        'none, then return success
        If Len(result.WarningMessage) > 0 Then
          Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Select

  End Function

  ''' <summary>
  ''' Deletes all records based on an array of Primary Key values.
  ''' </summary>
  ''' <param name="ids">Array of Id keys</param>
  ''' <param name="broadCastEvents">Will throw an event if set on successful execution.</param>
  ''' <param name="ignoreWarnings">If True, bypasses detailed validation and confirmations the user may want to make.</param>
  ''' <param name="allowEnforcedDelete">Whether deleting non relational dependencies should be allowed</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    'The MetaData manages Enforceable Deletes. Here we can pass the array of Ids to that routine.
    Return DeleteRecordsByIds(New PlantingMarket(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Dangerous function that clear the entire table.  Manage the use of this function with great care.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks>Uses a wide open filter argument and clears everything from the Db table.</remarks>
  Public Overloads Overrides Function DeleteAllRecords() As IMethodResult
    ' The only parameter is the constructor's default DeletedDate one.
    Dim filterargs As New FilterArguments()
    Return DeleteRecordsByFilterArguments(filterargs, False, False)
  End Function

  ''' <summary>
  ''' Deletes any dependant child or multi-child records that exist.
  ''' </summary>
  ''' <param name="value">The ID value of the record we are deleting. Passed in so the code can lookup and delete any children.</param>
  ''' <param name="broadCastEvents">Whether to kick off the events after deletion is complete.</param>
  ''' <param name="ignoreWarnings"> Whether to ignore reference warnings.</param>
  ''' <returns>IMethodResult object.</returns>
  ''' <remarks></remarks>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' No child tables are handled here. The method always reports Success, and DeleteRecord's call
    ' to it never stops a delete.
    Try

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)


    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Planting Market", ex)
    End Try

  End Function

  ''' <summary>
  ''' Create standard filter arguments structure.
  ''' </summary>
  ''' <returns>A standard Filter Argument object.</returns>
  ''' <remarks></remarks>
  Private Function GetDeleteFilterArguments() As PlantingMarket.FilterArguments
    Dim filterArgs As New PlantingMarket.FilterArguments

    ' Clearing drops the default DeletedDate parameter added by the constructor, so an enforced
    ' delete is not limited by it. Without EnforceDelete that default stays in the filter.
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If

    Return filterArgs
  End Function


  ''' <summary>
  ''' Census delete filtering based upon the PlantingId parameter.
  ''' </summary>
  ''' <param name="value">The unique filter parameter for deleting records from this table.</param>
  ''' <param name="bBroadCastEvents">Should the event be recorded in each and every record that is deleted?</param>
  ''' <param name="bIgnoreWarnings">Bypass all warnings about also deleting any child records?</param>
  ''' <returns>Whether the active deletion of records was successful.</returns>
  ''' <remarks>Deletes records from multi-tables based upon the parameter's associativity.</remarks>
	Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

		filterArgs.PlantingId("=") = value

		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


  ''' <summary>
  ''' Census delete filtering based upon the MarketId parameter.
  ''' </summary>
  ''' <param name="value">The unique filter parameter for deleting records from this table.</param>
  ''' <param name="bBroadCastEvents">Should the event be recorded in each and every record that is deleted?</param>
  ''' <param name="bIgnoreWarnings">Bypass all warnings about also deleting any child records?</param>
  ''' <returns>Whether the active deletion of records was successful.</returns>
  ''' <remarks>Deletes records from multi-tables based upon the parameter's associativity.</remarks>
	Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

		filterArgs.MarketId("=") = value

		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

  ''' <summary>
  ''' Overrides the base class ReActivateRecord to reactivate the record and all child records.
  ''' <see cref="BaseBusinessClass.RecordIsDeleted"></see>
  ''' </summary>
  ''' <param name="value">The primary key id used to access the record.</param>
  ''' <remarks>This is a very specialised function used to undo a Soft delete operation by removing the delete flag on the record and its child records.</remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    'If we have no DeletedDate field then the record is not re-activated.
    If "DeletedDate".Length = 0 Then
      Return
    End If
    'First re-activate the parent record. Take note of it's deletedDate value and set to NULL

    Dim cls As New PlantingMarket(mSysArgs, mDbTransaction)
    ' A separate instance does the reactivation, so this object's own row and flags are not
    ' changed.
    Dim result As IMethodResult = cls.OpenRecord(value)
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    End If
    ' The parent's delete time is moved back one minute before it is handed to the child step.
    ' Example: a DeletedDate of 10:30:00 is passed on as 10:29:00.
    Dim originalDeletedDate As Date = cls.DeletedDate.AddMinutes(-1)

    'Re-activated the record.
    cls.DeletedDate = Constants.EmptyDateValue
    result = cls.SaveRecord()

    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(result.ErrorMessage)
    End If

    'Now re-activate child records, where the DeletedDateTime matches the original parent record
    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' Override to Re-Activate any flagged as DELETED child records
  ''' </summary>
  ''' <param name="value">The foreign key id used to find any linked child records.</param>
  ''' <param name="originalDeletedDate">The date/time stamp of when the parent record was deleted as this is used to match with any child records.</param>
  ''' <remarks></remarks>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

  End Sub

#Region " Fetch Routines "


  ''' <summary>
  '''  Overload the fetch ListObject to get Class Objects
  ''' </summary>
  Public Function PlantingMarkets() As IQueryable(Of PlantingMarket)
    Return PlantingMarkets(New PlantingMarket.FilterArguments)
  End Function

  ''' <summary>
  ''' Fetch a populated PlantingMarket class based on the filterArgs.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>A PlantingMarket Class</returns>
  ''' <remarks>This special function returns PlantingMarket classes based on the given filter arguments.</remarks>
  Private Function PlantingMarkets(ByVal filterArgs As IFilterArguments) As IQueryable(Of PlantingMarket)
    Dim items As New List(Of PlantingMarket)
    Dim Sql As String = "SELECT " & _
" PlantingMarketId, PlantingId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
" FROM " & PlantingMarket.TABLE_NAME & ""

    Dim dataOrderBySql As String = String.Empty

    Dim dt As DataTable
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, dataOrderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In dt.Rows
      Dim cls As New PlantingMarket(mSysArgs, mDbTransaction)
      cls.OpenRecordByDataRow(row)
      items.Add(cls)
    Next

    ' The list is materialised first, so AsQueryable wraps an in-memory array. Later LINQ
    ' operators run in memory, not in SQL.
    Return items.ToArray().AsQueryable()
  End Function


  ''' <summary>
  ''' This list shows the PlantingId number as [Planting], not the planting's Comments text used by
  ''' the combo list.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PlantingMarketId, PlantingId As [Planting] FROM [dbo].[PlantingMarket]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PlantingId"

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New PlantingMarket.FilterArguments)
  End Function
  ''' <summary>
  ''' Return a filtered Datatable based on the parameters passed.
  ''' </summary>
  ''' <returns>A table of conforming records from the parameter passed in.</returns>
  ''' <param name="filterArgs">A filter consisting of key / value pairs</param>
  ''' <remarks>Common code uses this listing retrieval function with all defined filter values set.</remarks>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim sql As String
    Dim dataOrderBySql As String
    Dim groupBySql As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        ' Only an empty OptionalStringArgument is supported; any other value throws.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sql = LIST_SQL
            dataOrderBySql = LIST_SQL_ORDER_BY
            groupBySql = ""
          Case Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Select
    ' Reached only on the local branch, because the provider branch has already returned.
    Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, dataOrderBySql, groupBySql)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
  End Function

  'Handles all standard ComboFetch operations.
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New PlantingMarket.FilterArguments)
  End Function

    ''' <summary>
    ''' Return a filtered ListBox datatable based on the parameters passed in.
    ''' </summary>
    ''' <param name="filterArgs">A standard Filter Argument structure consisting of key / value pairs</param>
    ''' <returns>A <c>DataTable</c> object with default columns Id and Code and if more than two items in the list, Description.</returns>
    ''' <remarks>Called by the Fetch routines when the CoreCode is set to "CoreLists"</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim whereSql As String
        Dim groupBySql As String
        Dim dataOrderBySql As String
        With filterArgs
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    groupBySql = ""
                    dataOrderBySql = ""
                    ' LEFT OUTER JOIN keeps links whose planting row is missing; they appear with
                    ' a null Planting text. FetchList uses INNER JOINs, so such links drop out
                    ' there.
                    sql = "SELECT " & _
                           " [dbo].[PlantingMarket].PlantingMarketId As [ID]" & _
              ", [dbo].[Planting].Comments AS [Planting]" & _
             " FROM [dbo].[PlantingMarket] " & _
             " LEFT OUTER JOIN [dbo].[Planting] ON [dbo].[PlantingMarket].PlantingId = [dbo].[Planting].PlantingId"
                    ' Combo entries are ordered by the planting's Comments text, the same column
                    ' shown as [Planting].
                    dataOrderBySql = " ORDER BY dbo.Planting.Comments ASC"
                Case Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            whereSql = CreateWhereFromArrayList(filterArgs)
        End With

        Return FetchListForComboControl(filterArgs, sql, whereSql, dataOrderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Tests that there is a unique key violation when considering the supplied <c>DataRow</c> object.
    ''' </summary>
    ''' <param name="datTable">The supplied datatable.</param>
    ''' <param name="row">The supplied datarow.</param>
    ''' <returns>Whether a unique key violation is present.</returns>
    ''' <remarks>
    ''' As the user changes values in a datagrid or combobox list, this method will find any 
    ''' other records in the list that have the same unique criteria. Best used for grid based record entries.
    ''' </remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {}
        fields = GetMappedFieldNames(fields)

        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

  ''' <summary>
  ''' Fetch multiple records based on the fields and criteria set in the helper class <c>FilterArguments</c>.
  ''' </summary>
  ''' <param name="filterArgs">public class object named <c>FilterArguments</c> in the persistence class.</param>
  ''' <returns>A generic <c>System.Data.DataSet</c> object as returned to the Fetch function instantiated in the persistence class constructor.</returns>
  ''' <remarks>
  ''' Drives the public Fetch function located in both the Client and Server classes. Both versions are overloaded.
  ''' This version has a <c>FilterArguments</c> object as its argument. The other a <c>DataRow</c> object.
  ''' <note type="implements">This overload is called by the Client version of Fetch when this object is passed as the first of two arguments. 
  ''' It is also called directly on the Server via <c>Funcs.Fetch</c>.</note>
  ''' </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim dataOrderBySql As String = String.Empty
        Return FetchList(filterArgs, dataOrderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter becomes a new FilterArguments, which brings in the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New PlantingMarket.FilterArguments
        End If

        Dim sql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT " & _
            "[dbo].[PlantingMarket].PlantingMarketId AS [ID], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Planting], [dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market], [dbo].[PlantingMarket].DeletedDate AS [Deleted Date], [dbo].[PlantingMarket].ConcurTimeStamp AS [Concur Time Stamp]" & _
            " FROM [dbo].[PlantingMarket] " & _
            " INNER JOIN dbo.[Planting] ON [dbo].[PlantingMarket].[PlantingId] = dbo.[Planting].[PlantingId] INNER JOIN dbo.[Market] ON [dbo].[PlantingMarket].[MarketId] = dbo.[Market].[MarketId]"
                groupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)

    End Function


#Region " Generic Operations "


    ''' <summary>
    ''' DataSet Fetch
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' On the local branch every fetch name throws; only the provider path can
                        ' serve a dataset.
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' On the local branch every method name fails with this message.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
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

#Region " Custom Routines "


  ''' <summary>
  '''  Overload the fetch ListObject to get Class Objects
  ''' </summary>
  Public Function ListAsPlantingMarkets() As System.Collections.Generic.List(Of PlantingMarket)
    ' Nothing is passed instead of a new FilterArguments. The constructor's default DeletedDate
    ' parameter is therefore not added, unlike PlantingMarkets().
    Return ListAsPlantingMarkets(Nothing)
  End Function

  ''' <summary>
  ''' Fetch a populated PlantingMarket class based on the filterArgs.
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns>A PlantingMarket Class</returns>
  ''' <remarks>This special function returns a <c>List(Of PlantingMarket)</c> class based on the given filter arguments.</remarks>
  Private Function ListAsPlantingMarkets(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PlantingMarket)
    Dim items As New List(Of PlantingMarket)
    Dim Sql As String = "SELECT " & _
    " PlantingMarketId, PlantingId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
    " FROM " & PlantingMarket.TABLE_NAME & ""

    Dim dataOrderBySql As String = String.Empty

    Dim dt As DataTable
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, dataOrderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In dt.Rows
      Dim cls As New PlantingMarket(mSysArgs, mDbTransaction)
      cls.OpenRecordByDataRow(row)
      items.Add(cls)
    Next

    Return items
  End Function

	Public Function PlantingMarketsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		' Rows are kept when DeletedDate is on or after the supplied date. The caller chooses the
		' cut-off, and the same rule applies to every ByPlantingId, ByMarketId and ByDeletedDate
		' helper below.
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PlantingId("=") = value
		Return PlantingMarkets(filterArgs)
	End Function

	Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PlantingId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPlantingMarketsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PlantingId("=") = value
		Return ListAsPlantingMarkets(filterArgs)
	End Function

	Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PlantingId("=") = value

		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PlantingMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MarketId("=") = value
		Return PlantingMarkets(filterArgs)
	End Function

	Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MarketId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPlantingMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MarketId("=") = value
		Return ListAsPlantingMarkets(filterArgs)
	End Function

	Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MarketId("=") = value

		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' The supplied date is a lower bound on DeletedDate, not an exact match.
	''' </summary>
	Public Function PlantingMarketsByDeletedDate(ByVal value As Date) As IQueryable(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return PlantingMarkets(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsPlantingMarketsByDeletedDate(ByVal value As Date) As List(Of PlantingMarket)
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsPlantingMarkets(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return FetchListForComboControl(filterArgs)
	End Function
	''' <summary>
	''' The count uses the same DeletedDate lower bound as the list helpers, so counts and lists
	''' agree for the same arguments.
	''' </summary>
	Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PlantingId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MarketId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New PlantingMarket.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function



#End Region
#Region " Optional DB Operations "

  ''' <summary>
  ''' Saves a records checked list values to a linking table.
  ''' </summary>
  ''' <param name="datObject">The foreign class which owns the list table.</param>
  ''' <param name="parentObjectTypeName">Identifies the type of the foregin parent class</param>
  ''' <param name="parentId">The id value of the foreign parent class.</param>
  ''' <param name="checkedValues">Array of ids to be saved.</param>
  ''' <param name="unCheckedValues">Array of filed ids which need to be removed.</param>
  ''' <param name="optionalArgument">An extra argument of custom type: string, integer or array.</param>
  ''' <returns>IMethodResult object.</returns>
  ''' <remarks>Values are validated and the database table is written to.</remarks>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

    ' The provider path delegates the whole operation and maps any failure to ProviderError.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.DirectDBAccess, ISystemArguments.ClientTypeIndex.TCPServer
        Dim result As New MethodResult()


        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.ProviderError
        End If
        Return result


      Case Else
        Dim id As Integer = CInt(parentId)
        Dim filterArgs As New PlantingMarket.FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            Dim checkedId As Integer = CInt(checkedValues(i))

            .ClearFilterParameters()
            .PlantingId("=") = id
            .MarketId("=") = checkedId

            If Not RecordExists(filterArgs) Then
              AddNew()
              PlantingId = id
              MarketId = checkedId
              Dim result As IMethodResult = SaveRecord(broadCastEvents:=False)

              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If

          Next

          'Delete any unchecked items
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim uncheckedId As Integer = CInt(unCheckedValues(i))

            .ClearFilterParameters()
            .PlantingId("=") = id
            .MarketId("=") = uncheckedId

            If RecordExists(filterArgs) Then
              ' EnforceDelete stays True on this instance after the loop. Later DeleteRecord and
              ' GetDeleteFilterArguments calls on the same object are therefore affected by it.
              Me.EnforceDelete = True
              Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
              End If
            End If
          Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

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

  Public Sub New(ByVal sysArgs As ISystemArguments, _
                  ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Derived classes must implement the NewCommon procedure.
  ''' </summary>
  ''' <param name="sysArgs"></param>
  ''' <param name="transaction"></param>
  ''' <remarks></remarks>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, _
                  ByVal transaction As DbTransaction)
    ' The base setup runs first; the name and the soft-delete flag are applied after it.
    MyBase.NewCommon(sysArgs, transaction) 'Mandatory
    Me.ClassNameAsWords = PlantingMarket.ClassNameToText
    'Set some flags that affect processing
    'Set it so that all Delete operations will set the DeletedDated and not actually physically delete the record.
    Me.UsesDeletedDate = True
  End Sub


#End Region

#Region " Helper Functions "
  ''' <summary>
  ''' Returns the Open Record SQL Select command for the 'PlantingMarket' Table.
  ''' </summary>
  ''' <returns>A SQL command</returns>
  ''' <remarks></remarks>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT " & _
" PlantingMarketId, PlantingId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
" FROM " & PlantingMarket.TABLE_NAME & ""
  End Function

  ''' <summary>
  ''' Returns the property values for this class. 
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      ' Setting RecordData on an object with no row first creates one, so the copy has columns to
      ' write into.
      If mDataRow Is Nothing Then
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' OldId follows the loaded id, so a later update targets the row this data came from.
      OldId = ID
      ' The id is read straight from the row. A DBNull id makes CInt throw here, whereas the ID
      ' property returns 0 for it.
      mbIsNew = CInt(mDataRow("PlantingMarketId")) = 0

      ' The deleted flag is derived from DeletedDate, matching the rule in the DeletedDate setter.
      RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property


#End Region

#Region " Scaffolding Only - Do Not Modify Code here! "

  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim dataColumn As DataColumn
      ' A default of 0 marks an unsaved row. RecordData and Clone use 0 to mean new, and
      ' OpenRecord refuses 0.
      dataColumn = New DataColumn("PlantingMarketId", GetType(Integer))
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(PlantingMarket.DISPLAY_FIELDNAME, GetType(Integer))
      ' -1 marks an unset planting. The Planting getter maps -1 to a blank new Planting instead of
      ' opening a record; ValidateRecord only rejects 0.
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn("MarketId", GetType(Integer))
      ' -1 marks an unset market in the same way. The Market getter maps it to a blank new Market.
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      ' EmptyDateValue is the not-deleted marker. AddNew, the DeletedDate setter and every
      ' active-only filter compare against it.
      dataColumn = New DataColumn("DeletedDate", GetType(Date))
      dataColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dataColumn)
      ' No default, so the column starts as DBNull and the getter returns Nothing. This column is
      ' not in the INSERT column list, so SaveRecord does not write it.
      dataColumn = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      dataColumn.DefaultValue = Nothing
      .Columns.Add(dataColumn)
    End With
  End Sub

#End Region

#Region "Listing Methods"
  ''' <summary>
  ''' Returns a list of PlantingMarket records
  ''' </summary>
  ''' <param name="plantingId">The plantingId of the records to be listed.</param>
  ''' <returns>A list of PlantingMarket records to be selected.</returns>
  ''' <remarks>Returns a list of all the markets for a planting as well as the ones that have already been added for that particular planting.</remarks>
  Public Function LoadPlantingMarkets(ByVal plantingId As Integer) As DataTable

    Dim markets As New DataTable

    'Fetch List of markets from from the Global Market Table.
    Dim marketFilterArgs As New Market.FilterArguments
    ' Only markets with an id other than -1 and an empty DeletedDate are offered for selection.
    marketFilterArgs.Id("<>") = -1
    marketFilterArgs.DeletedDate("=") = Constants.EmptyDateValue

    'Pass in the filters and fetch the list of markets for selection.
    markets = New Market(mSysArgs).FetchListPlantingMarketSelection(marketFilterArgs)

    'This gets a list of market items from this planting.
    Dim _filterArgs As New PlantingMarket.FilterArguments
    _filterArgs.PlantingId("=") = plantingId
    ' Only active links count as already held by the planting; soft-deleted links do not change a
    ' market's Selected flag.
    _filterArgs.DeletedDate("=") = Constants.EmptyDateValue

    'Create SQL Statement
    Dim _Sql As String = "SELECT PlantingMarketId, PlantingId, MarketId FROM [dbo].[PlantingMarket]"
    Dim _groupBySql As String = ""
    Dim _dataOrderBySql As String = ""
    Dim _whereSql As String = CreateWhereFromArrayList(_filterArgs)

    'Create a database command object and use the query to collect the market ids already held by this planting
    Using cmd As DbCommand = CreateCommand(mDb,
                                           mDbTransaction,
                                           _filterArgs,
                                           _Sql,
                                           _whereSql,
                                           _groupBySql,
                                           _dataOrderBySql)

      'Execute and read the database results into a data table and create the query.
      Dim query = From row As DataRow In ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                  Select row.NzInt("MarketId")

      ' Market ids already linked to this planting. Every row in the markets table is checked
      ' against this list.
      Dim concurList As Generic.List(Of Integer) = query.ToList

      'This is enumerating through each row.
      For Each _row As DataRow In markets.Rows

        'If the market already exists for this planting then clear its Selected flag.
        If concurList.Contains(_row.NzInt("MarketId")) Then
          ' The table from FetchListPlantingMarketSelection must have a Selected column; assigning
          ' to a missing column throws ArgumentException.
          _row("Selected") = False
        End If
      Next
    End Using

    Return markets

  End Function

#End Region

End Class
#Region " Field Names "

Partial Public Class PlantingMarket

	Public Class FieldNames
		Public Const Id As String = "PlantingMarketId"
		Public Const PlantingMarketId As String = "PlantingMarketId"
		Public Const PlantingId As String = "PlantingId"
		Public Const MarketId As String = "MarketId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' This column list must stay the same as GetOpenRecordSelect and the list queries, and in
		''' step with mDataTableInit.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & _
" PlantingMarketId, PlantingId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
" FROM " & PlantingMarket.TABLE_NAME & ""

		Public Sub New()
		End Sub

		Public Shared Function ToArray() As String()
			' Id is left out because it aliases PlantingMarketId, so each column appears once.
			Return New String() {"PlantingMarketId", PlantingId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class

End Class

#End Region
