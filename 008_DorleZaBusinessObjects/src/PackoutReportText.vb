Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data


<DataContract()> _
Public Class PackoutReportText

    Inherits BaseBusinessClass

#Region " Custom business data declarations "

    Public Const DISPLAY_FIELDNAME As String = "ReportText"
    Public Const ClassNameToText As String = "Packout Report Text"
    Public Const TABLE_NAME as String = "[dbo].[PackoutReportText]" 

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Private Const LIST_SQL = "SELECT PackoutReportTextId, ReportText As [Report Text] FROM [dbo].[PackoutReportText]"
    Private Const LIST_SQL_ORDER_BY = " ORDER BY ReportText"

#End Region

#Region " Create Filter Arguments instance "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackoutReportText.FilterArguments
    End Function

#End Region

#Region " Custom Filter Arguments Class "

    ''' <summary>
    ''' Filter arguments which can be passed to the OpenRecord and FetchList methods
    ''' <seealso cref="PackoutReportText.FetchList" />
    ''' <seealso cref="PackoutReportText.OpenRecord" />
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        '''Constructor for report filter arguments.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with a default parameter on DeletedDate.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#Region " Field Filters "
        ''' <summary>
        ''' The operator defaults to "=". Other operators are passed through to SetFilter
        ''' unchanged.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackoutReportTextId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "PackoutReportTextId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter for ReportText property.
        ''' </summary>
        Public Property ReportText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter for PackedOnFrom property.
        ''' </summary>
        Public Property PackedOnFrom(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "PackedOnFrom", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackedOnFrom", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set Filter for range of PackedOnFrom values
        ''' </summary>
        ''' <param name="fromDate">Begining of date range</param>
        ''' <param name="toDate">End of date Range</param>
        Public Sub PackedOnFromRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnFrom", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter for PackedOnTo property.
        ''' </summary>
        Public Property PackedOnTo(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "PackedOnTo", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackedOnTo", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set Filter for range of PackedOnTo values
        ''' </summary>
        ''' <param name="fromDate">Begining of date range</param>
        ''' <param name="toDate">End of date Range</param>
        Public Sub PackedOnToRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnTo", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter for DeletedDate property.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set Filter for range of DeletedDate values
        ''' </summary>
        ''' <param name="fromDate">Begining of date range</param>
        ''' <param name="toDate">End of date Range</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter for CreatedDateTime property.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set Filter for range of CreatedDateTime values
        ''' </summary>
        ''' <param name="fromDate">Begining of date range</param>
        ''' <param name="toDate">End of date Range</param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter for ConcurTimeStamp property.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

#End Region

#Region " Custom Methods, Properties & Functions "

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name. The primary key is
    ''' matched as "ID". Any property not listed throws NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackoutReportTextId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackedOnFrom"
                Return "PackedOnFrom"
            Case "PackedOnTo"
                Return "PackedOnTo"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region " Properties and Methods to Override "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return false
        End Get
    End Property

    ''' <summary>
    ''' Returns the default description of an instance of 'Packout Report Text' . 
    ''' </summary>
    ''' <returns>
    ''' This method should be overidden to provide a more logical description of an instance of 'Packout Report Text' 
    ''' </returns>''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Default version
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    '''  Property returns a string  which uniquely identifies the current instance of the class. 
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Default version
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ReportText)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Returns the sp used to find customer users.
    ''' </summary>
    ''' <value></value>
    ''' <returns>An empty string</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns the database field name of the primary key.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackoutReportTextId" 
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackoutReportTextId"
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Primary key property "
    ''' <summary>
    ''' PackoutReportTextId.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, which is the value that marks a record as new elsewhere
            ' in this class.
            If IsDBNull(mDataRow("PackoutReportTextId")) = True Then
                Return 0
            Else
                Return mDataRow("PackoutReportTextId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.Value.
            If Value Is Nothing OrElse IsDBNull(Value) = True Then
                mDataRow("PackoutReportTextId") = DBNull.Value
            Else
                mDataRow("PackoutReportTextId") = Value
            End If
        End Set
    End Property
#End Region
#Region " Non Primary Key Properties "

    ''' <summary>
    ''' ReportText.
    ''' Data is mapped to the ReportText column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "ReportText")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Report Text is required")> _
    <System.ComponentModel.DisplayName("Report Text")> _
    Public Property ReportText() As String
        Get
            ' The 50-character limit comes only from the StringLength attribute.
            ' ValidateRecord does not check length.
            Return Me.mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Values are trimmed on the way in, so text made only of spaces is stored as ""
            ' and fails the required check in ValidateRecord. In VB, Trim(Nothing) also gives
            ' "".
            Me.mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' PackedOnFrom.
    ''' Data is mapped to the PackedOnFrom column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "PackedOnFrom")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Packed On From is required")> _
    <System.ComponentModel.DisplayName("Packed On From")> _
    Public Property PackedOnFrom() As Date
        Get
            Return Me.mDataRow("PackedOnFrom")
        End Get
        Set(value As Date)
            Me.mDataRow("PackedOnFrom") = value
        End Set
    End Property


    ''' <summary>
    ''' PackedOnTo.
    ''' Data is mapped to the PackedOnTo column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "PackedOnTo")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Packed On To is required")> _
    <System.ComponentModel.DisplayName("Packed On To")> _
    Public Property PackedOnTo() As Date
        Get
            Return Me.mDataRow("PackedOnTo")
        End Get
        Set(value As Date)
            Me.mDataRow("PackedOnTo") = value
        End Set
    End Property


    ''' <summary>
    ''' DeletedDate.
    ''' Data is mapped to the DeletedDate column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <System.ComponentModel.DisplayName("Deleted Date")> _
    Public Property DeletedDate() As Date
        Get
            Return Me.mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date.MinValue is stored as Constants.EmptyDateValue, so both mean "not deleted".
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with the column every time the date is set.
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            Me.mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' CreatedDateTime.
    ''' Data is mapped to the CreatedDateTime column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <System.ComponentModel.DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' If the created time was never set, MinValue is returned instead of DBNull.
            If IsDBNull(Me.mDataRow("CreatedDateTime")) = True Then
                Return Date.MinValue
            Else
                Return Me.mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' ConcurTimeStamp.
    ''' Data is mapped to the ConcurTimeStamp column of  's table.
    ''' </summary>
    <radPropertyKey("[dbo].[PackoutReportText]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A missing stamp reads as Nothing, so callers can test it without checking for
            ' DBNull.
            If IsDBNull(Me.mDataRow("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                Return Me.mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            Me.mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#End Region

#Region " Public methods "

#Region " AddNew(), Clone() & NewData() and RecordExists(value) implementation "

    ''' <summary>
    ''' Creates a new row in the data table for this instance of the item.  
    ''' </summary>
    ''' <remarks>
    ''' Default Values are set if applicable for the various fields in the new row.
    ''' </remarks>
    Public Overrides Sub AddNew()
        ' Default Version
        mbIsNew = True
        ' OldId 0 and mbIsNew True make the next SaveRecord build an INSERT.
        OldId = 0
        RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow()

        'Set up Default Values For Created Date Time, Deleted Date
        Me.mDataRow("CreatedDateTime") = DateTime.Now
        ' New records start with the empty deleted date, so they count as active.
        Me.mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Duplicates a exisiting recordty in the data table for this instance of the item.  
    ''' </summary> 
    Public Overrides Sub Clone()
        ' The clone keeps every field but drops the id, so saving it inserts a copy instead of
        ' overwriting the source row.
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("PackoutReportTextId") = 0
    End Sub 

    ''' <summary>
    ''' Executes a Sql statment to determine if the record exists
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Default Version
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if the record with the passed id exists
    ''' </summary>
    ''' <param name="value">value contains the unique id of the 'Packout Report Text'</param>
    ''' <returns>True if the record exists</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns False without querying.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                ' The parameters are cleared before the Id is set, so the lookup rests on Id
                ' alone.
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

#End Region

#Region " OpenRecord(), InitDataRow() implementation "

    ''' <summary>
    ''' Opens an instance of the item object. The item is retrieved using the id field 
    ''' </summary>
    ''' <param name="value">value contains the unique id of the 'Packout Report Text'  to return</param>
    ''' <returns>
    ''' </returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt throws if value cannot be converted to an Integer. An id of 0 is rejected
        ' before any query is run.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If


    End Function

    ''' <summary>
    ''' Initialise the data row (typically in one-row data table) with the current definition of the DataTable
    ''' </summary>
    ''' <param name="dataRow">A DataRow representing a row in the data table.</param>
    ''' <remarks>
    ''' This routine will do a similar thing to CreateDataRow()
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance supplies a row with the current column definitions, which are then
        ' used to initialise the passed row.
        Dim row As DataRow = (New PackoutReportText(mSysArgs, mDbTransaction).mDataTable.NewRow)
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub
#End Region

#Region " GetIdByCode implementation "
    ''' <summary>
    ''' Gets a id by Code. This is used primarily for importing data.
    ''' </summary>
    ''' <param name="value">Code - unique identifier for the key.</param>
    ''' <returns></returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Resolves the record id from a code and returns it as an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " GetFieldNames() Implementation "
    ''' <summary>
    ''' Gets the field names for the object - to be used for Secure checking
    ''' </summary>
    ''' <returns>A string array</returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#End Region

#Region " SaveRecord(), DeleteRecord(value) and DeeleteAllRecords implementation"

#Region " SaveRecord() "

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current instance of the item to the database
    ''' </summary>
    ''' <returns>SaveRecord returns a MethodResult object which can be passed back to the client.</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult


        Dim method_result As IMethodResult
        Dim errors As Generic.List(Of IValidateRecordResult)
        Dim objEventType As IObjectEvents.zalbeRexAction

        method_result = New MethodResult

        If mbIsNew = True Then
            objEventType = IObjectEvents.zalbeRexAction.Insert
        Else
            objEventType = IObjectEvents.zalbeRexAction.Update
        End If


        ' Single-tenant and first-tenant clients hand the whole save to DalvaVanProvider.
        ' ValidateRecord, the timestamp check and the audit below run only on the other path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant, ISystemArguments.ClientTypeIndex.FirstTenant


                Dim saveMethod = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveMethod.ErrorMessage)) Then

                    If broadCastEvents Then Broadcast(objEventType, Me.ID)

                    saveMethod.Result = IMethodResult.MethodResultStatus.OK
                Else
                    saveMethod.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return saveMethod

            Case Else
                ' Reset at the start of each save, so a conflict left over from an earlier
                ' attempt does not carry into this one.
                Me.ReOpenRequired = False

                'Run basic validation checks at object level
                errors = ValidateRecord()
                'Run any specific database level validation 
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Else

                    Try
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim iRecs As Integer
                        ' The affected-row count comes from the INSERT or UPDATE alone, and
                        ' the SELECT that follows does not change it.
                        iRecs = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

                        'If No records affected then record has either not been found or has been modified since retrieval
                        If iRecs = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
                        End If

                        'If Insert then retrieve autogenerate id and save back to mDataRow
                        If mbIsNew = True Then mDataRow("PackoutReportTextId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                        ' The stamp the server returned is kept on the row, so the next
                        ' update's WHERE compares against the current value.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                        SaveRecordAudit(objEventType)

                        ' The audit is written before this, while the row still carries its
                        ' original and proposed values.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then

                            ' Notify other instances of the Packout Report Text that this has changed
                            Broadcast(objEventType, Me.ID)

                        End If

                        ' After a save OldId follows ID, so later updates and timestamp checks
                        ' target this row.
                        OldId = ID

                        ' mbIsNew is cleared only after every step above succeeds. If an
                        ' exception is caught, the record stays new and a retry inserts again.
                        mbIsNew = False
                        method_result.Result = IMethodResult.MethodResultStatus.OK
                    Catch ex As Exception
                        method_result = New MethodResult("Error Saving Packout Report Text", ex)
                    End Try
                    Return method_result

                End If

        End Select

    End Function

#End Region


#Region " Save method for populating checklist data ie. Packout Report Text e.g. 'Variety' where there is a key and a string identifier"


    ''' <summary>
    ''' Takes a parent object type and key and a list of checked and unchecked ids and updates the database
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument">Optional argument for child data classes</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                         ByVal parentObjectTypeName As String,
                                         ByVal parentId As Object,
                                         ByVal checkedValues() As Object,
                                         ByVal unCheckedValues() As Object,
                                         ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant, ISystemArguments.ClientTypeIndex.FirstTenant

                Dim saveMethod = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveMethod.ErrorMessage)) Then
                    saveMethod.Result = IMethodResult.MethodResultStatus.OK
                Else
                    saveMethod.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return saveMethod

            Case Else



                ' parentId is converted to Integer on assignment and throws if the conversion
                ' fails.
                Dim intParentId As Integer = parentId
                Dim iID As Integer
                Dim filterArgs As PackoutReportText.FilterArguments
                Dim result As IMethodResult


                filterArgs = New PackoutReportText.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        iID = checkedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = iID
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            result = SaveRecord(False)
                            ' The first save that fails ends the loop, and its result is
                            ' returned.
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        iID = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id("=") = iID
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            ' The first delete that fails ends the loop, and its result is
                            ' returned.
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select

    End Function
    
#End Region

#Region " Properties : HasChanges() , SaveRecordDbCommandCreate() "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew = True Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd
    End Function
#End Region

#Region " SaveRecord : CreateInsertDbCommand() , CreateUpdateDbCommand() "

    ''' <summary>
    ''' Creates the DbCommand required to save an existing record i.e. insert into the database
    ''' </summary>
    ''' <param name="myDb">A Database instance used to create the DbCommand object, typically this comes from the DAO class </param>
    ''' <returns>DbCommand for inserting a record into the database</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder

        'Build the core of the SQL statement to save the Packout Report Text
        sb.Append("INSERT INTO [dbo].[PackoutReportText](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackedOnFrom")
        sb.Append(", PackedOnTo")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @ReportText")
        sb.Append(", @PackedOnFrom")
        sb.Append(", @PackedOnTo")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made in this batch, so the new id and the stamp
        ' the server gave it come back in the same round trip.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackoutReportText] WHERE PackoutReportTextId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function


    ''' <summary>
    ''' Creates the DbCommand required to save an existing record i.e. update the database
    ''' </summary>
    ''' <param name="myDb">A Database instance used to create the DbCommand object, typically this comes from the DAO class </param>
    ''' <returns>DbCommand for modifying a record in the database</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSql = New System.Text.StringBuilder

        'Build the core of the SQL statement to update the Packout Report Text
        strSql.Append("UPDATE [dbo].[PackoutReportText] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())

        ' The WHERE matches on both the id and the concurrency stamp. If the row changed after
        ' it was read, no row is updated, ExecuteNonQuery returns 0 and SaveRecord reports a
        ' Conflict.
        strSql.Append(" WHERE PackoutReportTextId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT fills the output parameters, so update and insert return
        ' ReturnId and the new stamp the same way. A SELECT does not add to the affected-row
        ' count.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackoutReportText] WHERE PackoutReportTextId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' WhereId takes OldId, the id the record was loaded or last saved with, rather than
        ' the current ID value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)

        Return cmd
    End Function
#End Region

#Region " SaveRecord : SaveRecordDbCommandCreateAddParameters() "
    ''' <summary>
    ''' AddParameters (and values) to the DbCommand required to save the current instance of the object
    ''' to the database
    ''' </summary>
    ''' <param name="myDb">A Database instance used to create the DbCommand object</param>
    ''' <param name="myDbCommand">DbCommand object which will have parameters added to it.</param>
    ''' <param name="bIsInsert">Boolean indicating whether called value for IsInsert</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Add in the parameters for core fields
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ReportText)
        myDb.AddInParameter(myDbCommand, "PackedOnFrom", DbType.DateTime, Me.PackedOnFrom)
        myDb.AddInParameter(myDbCommand, "PackedOnTo", DbType.DateTime, Me.PackedOnTo)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        'Handle Concurrency Timestamp 
        Dim par As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no stored stamp to compare, so the parameter only receives the
        ' new one. On update it sends the loaded stamp for the WHERE and receives the
        ' replacement.
        If bIsInsert = True Then
            par.Direction = ParameterDirection.Output
        Else
            par.Direction = ParameterDirection.InputOutput
            par.Value = Me.ConcurTimeStamp
        End If

        ' Now add the Output parameter for the ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " ValidateRecord(), ValidateRecordUsingDatabase() and IsTimeStampCurrent() "
    ''' <summary>
    ''' Run basic validation checks as opposed to checks which require database access
    ''' </summary>
    ''' <returns>A list containing validation errors. If no validation errors then the list will be empty</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As Generic.List(Of IValidateRecordResult)
        errors = New Generic.List(Of IValidateRecordResult)

        'Perform checks which DO not require the database here
        If String.IsNullOrEmpty(Me.ReportText) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Report Text must be specified."))
        ' Unset dates hold Constants.EmptyDateValue, the column default from mDataTableInit,
        ' so that value means "not specified" here.
        If Me.PackedOnFrom = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult("PackedOnFrom", "Packed On From must be specified."))
        If Me.PackedOnTo = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult("PackedOnTo", "Packed On To must be specified."))
        ' From may equal To, so a single-day range such as 05/03–05/03 is accepted.
        If Me.PackedOnFrom > Me.PackedOnTo Then errors.Add(New ValidateRecordResult("PackedOnFrom", "Packed On From must be before Packed On To date."))

        ' The list is read through ListAsPackoutReportTexts(Nothing), so no FilterArguments
        ' are involved in choosing which stored records are compared.
        ' A record is left out of the list it is compared with, so updating a saved record
        ' does not clash with its own stored row. A new record has ID 0 here.
        Dim cop As IEnumerable(Of PackoutReportText) = (New PackoutReportText(mSysArgs).ListAsPackoutReportTexts).Where(Function(s) CInt(s.ID) <> CInt(Me.ID))
        ' Min and Max throw on an empty sequence, so the range checks run only when at least
        ' one record exists.
        If cop.Count > 0 Then
            Dim minCode As Date = cop.Select(Function(s) s.PackedOnFrom).Min
            Dim maxCode As Date = cop.Select(Function(s) s.PackedOnTo).Max

            For Each co As PackoutReportText In cop
                ' Two ranges clash when either end of this record falls inside an existing
                ' range, or this record contains it, with both bounds inclusive. For example, with an existing
                ' 01/03–31/03, a new 15/03–10/04 is rejected because its From lies inside,
                ' and a new 31/03–05/04 is rejected too because the shared day counts.
                If Me.PackedOnFrom >= co.PackedOnFrom AndAlso Me.PackedOnFrom <= co.PackedOnTo Or
                    Me.PackedOnTo >= co.PackedOnFrom AndAlso Me.PackedOnTo <= co.PackedOnTo Or
                    Me.PackedOnFrom <= co.PackedOnFrom AndAlso Me.PackedOnTo >= co.PackedOnTo Then
                    errors.Add(New ValidateRecordResult("PackedOnFrom", "Packout Report Text falls within an existing date range. Please check for any deleted records that exist."))

                End If
            Next

            If minCode >= Me.PackedOnFrom AndAlso maxCode <= Me.PackedOnTo Then
                errors.Add(New ValidateRecordResult("PackedOnFrom", "An existing Packout Report Text falls within the current date range. Please check for any deleted records that exist."))
            End If

        End If

        Return errors
    End Function

    ''' <summary>
    ''' Run validation checks which require database access
    ''' </summary>
    ''' <param name="errors">List of errors detected during ValidateRecord, any other validation errors found are added to it</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        'Check if the concurrency time stamp matches the database
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Checks if concurrency flag matches that in DB or not i.e. been modified since retrieval
    ''' </summary>
    ''' <returns>True if object has not been updated since retrieval</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord(value) implementation "

    ''' <summary>
    ''' Delete a record from the database.
    ''' </summary>
    ''' <param name="value">value contains the unique id of the record to delete.</param>
    ''' <param name="broadCastEvents">If True then a Delete Event associated with this data change should be broadcast.</param>
    ''' <param name="ignoreWarnings">If True then sopecific Warning flags should be ignored i.e. like EnforceDeleted etc.</param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim method_result As IMethodResult


        ' Equals(0) matches only a boxed Integer zero. Other types holding zero go on to
        ' OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " & record where PackoutReportTextId has not been specified.")
        End If

        ' Single-tenant and first-tenant clients pass the delete, and the EnforceDelete flag,
        ' to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant, ISystemArguments.ClientTypeIndex.FirstTenant

                Dim deleteMethod = New MethodResult
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteMethod.ErrorMessage)) Then

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    deleteMethod.Result = IMethodResult.MethodResultStatus.OK
                Else
                    deleteMethod.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return deleteMethod

            Case Else

                Try
                    method_result = OpenRecord(value)

                    ' A record whose deleted date is already before the server date is treated
                    ' as deleted, and the call returns OK without changing anything unless
                    ' EnforceDelete is set.
                    If method_result.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    If Not method_result.Result = IMethodResult.MethodResultStatus.OK Then
                        Return method_result
                    End If

                    ' The order is a delete check, then child records, then this row, and each
                    ' step stops the delete if it is not OK.
                    method_result = DeleteRecordOK(value, True)
                    If Not method_result.Result = IMethodResult.MethodResultStatus.OK Then
                        Return method_result
                    End If

                    method_result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not method_result.Result = IMethodResult.MethodResultStatus.OK Then
                        Return method_result
                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' The filter carries only the Id, so only this record is targeted.
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' RecordIsDeleted is set and the audit written only after the delete
                    ' command has run without throwing.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Packout Report Text' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks if a record is ok to delete, i.e. has it been allocated but not applied?. If the record can be deleted 
    ''' then a MethodResult with a Status of OK is returned otherwise 
    ''' appropriate error and warning messages are included in the MethodResult.
    ''' </summary>
    ''' <param name="value">Id of record to to be deleted</param>
    ''' <param name="ignoreWarnings">If True then sopecific Warning flags should be ignored i.e. like EnforceDeleted etc.</param>
    ''' <returns>If result is True then OK to delete else if result is False then there are problems. Any error messages or
    ''' warning messages are in the DeleteMessage structure.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant, ISystemArguments.ClientTypeIndex.FirstTenant

                ' The result starts as Invalid and becomes OK only when the provider approves
                ' the delete.
                Dim deleteOkResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
                'No Delete Checks currently required for  and associated child records i.e. audit records or options
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkResult.ErrorMessage, deleteOkResult.WarningMessage, ignoreWarnings) Then
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return deleteOkResult

            Case Else
                Dim deleteOkResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

                Dim sName As String = ClassNameAsWords

                If Len(deleteOkResult.ErrorMessage) > 0 Then
                    Return deleteOkResult
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(deleteOkResult.WarningMessage) > 0 Then
                    Return deleteOkResult
                Else
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.OK
                    Return deleteOkResult
                End If

        End Select


    End Function

#End Region

#Region " DeleteRecord(value) - Delete all child classes "

    ''' <summary>
    ''' Delete the records with the passed ids.
    ''' </summary>
    ''' <param name="ids">Array containing the unique ids of the records to delete.</param>
    ''' <param name="broadCastEvents">If True then a Delete Event associated with this data change should be broadcast.</param>
    ''' <param name="ignoreWarnings">If True then sopecific Warning flags should be ignored i.e. like EnforceDeleted etc.</param>
    ''' <returns>
    ''' Each object has a OK property. If Ok for a delete id, then any error(s), warning(s) or info messages 
    ''' can be obtained by the result collection's  Good(), Errors() and Warnings() methods passing the key.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult


        ' A new instance is handed to the base routine, which deletes each of the given ids.
        Return Me.DeleteRecordsByIds(New PackoutReportText(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        ' The FilterArguments constructor adds a default DeletedDate parameter, and that is
        ' the only parameter this filter carries.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#End Region

#Region " DeleteChildren(value) implementation "
    ''' <summary>
    ''' Method for deleting all child classes for the current record.
    ''' </summary>
    ''' <param name="value">value contains the unique id of the record to delete.</param>
    ''' <param name="broadCastEvents">If True then a Delete Event associated with this data change should be broadcast.</param>
    ''' <param name="ignoreWarnings">If True then sopecific Warning flags should be ignored i.e. like EnforceDeleted etc.</param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to delete, so the result is always OK.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packout Report Text", ex)
        End Try

    End Function

#End Region

#Region " DeleteRecords implementation "

    Private Function GetDeleteFilterArguments() As PackoutReportText.FilterArguments

        Dim filterArgs As New PackoutReportText.FilterArguments
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

#End Region

#Region " ReActivateRecord() implementation "

    ''' <summary>
    ''' Removes deleted date stamp for passed record (normally into the future).
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate" = "" Then
            ' No deleted date so cannot re-active record.
            Exit Sub
        End If
        ' The record is opened on a separate instance in the same transaction, so this
        ' instance's own row is left as it is.
        Dim record = New PackoutReportText(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = record.OpenRecord(value)
        ' A failure to open or save is thrown as an ApplicationException carrying the result's
        ' message, rather than returned.
        If Not (mr.Result = IMethodResult.MethodResultStatus.OK) Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        ' This is passed to child reactivation as one minute before the stored deleted date.
        ' For example, a record deleted at 10:30 gives 10:29.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        ' The deleted date is set back to the empty value. The DeletedDate setter then clears
        ' RecordIsDeleted before the save.
        record.DeletedDate = Constants.EmptyDateValue
        mr = record.SaveRecord()
        If Not (mr.Result = IMethodResult.MethodResultStatus.OK) Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' There are no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region " FetchList(filterArgs) implementation "

#Region " Overloaded PackoutReportTexts() method to return IQueryable "

    ''' <summary>
    ''' Return a IQueryable object for this Data Class
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This method is called by the Remote Agent and is encapsulated in a Web Service</remarks>
    Public Function PackoutReportTexts() As IQueryable(Of PackoutReportText)
        Return Me.PackoutReportTexts(New FilterArguments)
    End Function


    ''' <summary>
    ''' The results are copied into an array before AsQueryable, so further LINQ on the result
    ''' runs in memory, not as SQL.
    ''' </summary>
    Private Function PackoutReportTexts(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackoutReportText)
        Dim objPackoutReportTextList As New Generic.List(Of PackoutReportText)
        Dim datTable As DataTable
        Dim item As PackoutReportText
        Dim sql As String

        ' build the base select
        sql = "SELECT  PackoutReportTextId, ReportText, PackedOnFrom, PackedOnTo, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportText]"


        Dim sqlFilter As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlFilter)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow As DataRow In datTable.Rows
            item = New PackoutReportText(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(datRow)
            objPackoutReportTextList.Add(item)
        Next

        Return objPackoutReportTextList.ToArray.AsQueryable
    End Function

#End Region

#Region " Returns FilterArguments "
    ''' <summary>
    '''  Returns datTable
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    '''  Returns datTable
    ''' </summary>
    ''' <param name="filterArgs">filterArgs contains the filter condition to apply</param>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant,
                 ISystemArguments.ClientTypeIndex.FirstTenant

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else


                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Dim sqlFilter As String
                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' before any SQL runs.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlFilter = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlFilter, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select
    End Function

#End Region

#Region " FetchListForComboControl(filterArgs) implementation "

    ''' <summary>
    '''  Returns a list of 'Packout Report Text' in datatable form suitable for assigning to a combo box.
    ''' </summary>
    ''' <returns>A datatable. The columns will be ID and the name itemmember.. </returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    '''  Returns a list of 'Packout Report Text' in datatable form suitable for assigning to a combo box.
    ''' </summary>
    ''' <param name="filterArgs">filterArgs contains the filter condition to apply</param>
    ''' <returns>A datatable. The columns will be ID and the name itemmember.</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlFilter As String

        ' Only an empty OptionalStringArgument is supported here, as in ListAsDataTable.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                ' The columns are aliased as [ID] and [Report Text] for the combo's value and
                ' display columns.
                sql = "SELECT  [dbo].[PackoutReportText].PackoutReportTextId As [ID], [dbo].[PackoutReportText].ReportText AS [Report Text] FROM [dbo].[PackoutReportText]"
                sqlOrderBy = " ORDER BY [dbo].[PackoutReportText].ReportText ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlFilter = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, sqlFilter, sqlOrderBy, sqlGroupBy)
    End Function

#End Region

#Region " FetchListTestUnique "

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The list starts empty and GetMappedFieldNames fills it with the fields that decide
        ' uniqueness.
        Dim fields(-1) As String
        fields = Me.GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

#Region " FetchList() implementation "
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="filterArgs">Standard filter arguments</param>
    ''' <remarks>Return a datset of data which matches the filterargs passed.</remarks>
    ''' 
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="filterArgs">Standard Filter Arguments</param>
    ''' <param name="orderBySql">SQL Order By statement which can be passed as a parameter</param>
    ''' <returns></returns>
    ''' <remarks>Listall  FetchList() can be called from another FetchList - like allowing a group of fields to be picked up and merged with data</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As iFilterArguments, ByVal orderBySql As String) As Object

        ' A new FilterArguments brings the default DeletedDate parameter added by its
        ' constructor.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases give the grid headings. The stamp is included so rows opened
                ' from this list can still be checked for concurrency.
                Dim sql = "SELECT [dbo].[PackoutReportText].PackoutReportTextId AS [ID], [dbo].[PackoutReportText].ReportText AS [Report Text], [dbo].[PackoutReportText].PackedOnFrom AS [Packed On From], [dbo].[PackoutReportText].PackedOnTo AS [Packed On To], [dbo].[PackoutReportText].DeletedDate AS [Deleted Date], [dbo].[PackoutReportText].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackoutReportText] "
                Dim sqlGroupBy = ""
                Dim sqlFilter As String = CreateWhereFromArrayList(filterArgs)
                Return Me.fetchList(filterArgs, sql, sqlFilter, orderBySql, sqlGroupBy)
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

    End Function

#End Region

#Region " FetcDataSet() "


    ''' <summary>
    ''' Apart from single-tenant and first-tenant clients, which the provider serves, every
    ''' fetchName throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant,
                 ISystemArguments.ClientTypeIndex.FirstTenant
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Methods to perform certain operations - typically used for Web Services.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant,
                 ISystemArguments.ClientTypeIndex.FirstTenant
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Every methodName on this path reports failure through errmsg rather than
                ' throwing.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleTenant,
                 ISystemArguments.ClientTypeIndex.FirstTenant
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                ' Every fetchName on this path reports failure through errMsg rather than
                ' throwing.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


#Region " ListAsPackoutReportTexts() "

    ''' <summary>
    ''' Returns  List(of PackoutReportText) 
    ''' </summary>
    Public Function ListAsPackoutReportTexts() As Generic.List(Of PackoutReportText)
        ' Nothing is passed on as the filter, so no FilterArguments object is created for this
        ' list. FetchList, by contrast, substitutes a new FilterArguments when given Nothing.
        Return ListAsPackoutReportTexts(Nothing)
    End Function

    ''' <summary>
    ''' Returns  List(of PackoutReportText)
    ''' </summary>
    Private Function ListAsPackoutReportTexts(ByVal filterArgs As IFilterArguments) As Generic.List(Of PackoutReportText)
        Dim objPackoutReportTextList As New Generic.List(Of PackoutReportText)
        Dim datTable As DataTable
        Dim item As PackoutReportText
        Dim sql As String

        ' build the base select
        sql = "SELECT  PackoutReportTextId, ReportText, PackedOnFrom, PackedOnTo, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportText]"

        Dim sqlFilter As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlFilter)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow As DataRow In datTable.Rows
            item = New PackoutReportText(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(datRow)
            objPackoutReportTextList.Add(item)
        Next

        Return objPackoutReportTextList
    End Function

#End Region

#End Region

#End Region


#Region " Filtered List functions - for example FetchXXXByY etc. "

#Region " Return filtered set of  'Packout Report Text' as a PackoutReportTextsByDeletedDate "

    ''' <summary>
    ''' Return a PackoutReportText for this Data Class, filtered by DeletedDate
    ''' </summary>
    Public Function PackoutReportTextsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackoutReportText)
        Dim filterArgs As New FilterArguments()
        ' ">=" keeps records whose DeletedDate is on or after the value passed.
        filterArgs.DeletedDate(">=") = value
        Return Me.PackoutReportTexts(filterArgs)
    End Function
#End Region

#Region " Return filtered set of  'Packout Report Text' as a DataTable filtered by DeletedDate "

    ''' <summary>
    '''  Uses Overload supplying Filter Arguments based on DeletedDate to return datTable
    ''' </summary>
    ''' <param name="value">value contains the filter condition to apply</param>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        ' The same ">=" DeletedDate filter as in PackoutReportTextsByDeletedDate.
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

#End Region

#Region " Return filtered set of  'Packout Report Text' as a PackoutReportTextsByDeletedDate() filtered by DeletedDate "

    ''' <summary>
    ''' Returns List(of PackoutReportText) filtered by DeletedDate
    ''' </summary>
    Public Function ListAsPackoutReportTextsByDeletedDate(ByVal value As DateTime) As Generic.List(of PackoutReportText)
        Dim filterArgs As New FilterArguments()
        ' The same ">=" DeletedDate filter, returned as a list.
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPackoutReportTexts(filterArgs)
    End Function

#End Region

#Region " Return filtered set of  'Packout Report Text' as a FetchListForComboControlByDeletedDate filtered by DeletedDate "

    ''' <summary>
    ''' Returns a datatable for use in a Combo Box filtered by DeletedDate
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        ' The same ">=" DeletedDate filter, applied to the combo list.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        ' Counts the records that the ">=" DeletedDate filter would return.
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " New() "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor for PackoutReportText business class.
    ''' </summary>
    ''' <param name="sysArgs">A ISystemsArguments object is assumed in this version of the constructor.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Constructor for PackoutReportText business class.
    ''' </summary>
    ''' <param name="transaction">A transaction object is assumed in this version of the constructor.</param>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Constructor for PackoutReportText business class.
    ''' </summary>
    ''' <param name="sysArgs">ISystmes Argument</param>
    ''' <param name="transaction">A transaction object is assumed in this version of the constructor.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' UsesDeletedDate tells the base class that this table has a DeletedDate column.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Gets the SQL for the Open Record method but without the where.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This is used to regenerate the procedure call uspPackoutReportText__OpenRecord in the Data Class layer</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackoutReportTextId, ReportText, PackedOnFrom, PackedOnTo, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportText]"
    End Function

#End Region

#Region " RecordData "

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            ' Setting RecordData on an instance with no row creates one first.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is aligned with the incoming id, so an update targets the row these values
            ' came from.
            If True = True Then Me.OldId = Me.ID

            ' An incoming id of 0 makes the record new, so the next save inserts.
            mbIsNew = (CInt(mDataRow("PackoutReportTextId")) = 0)
            ' RecordIsDeleted is worked out from the incoming deleted date, with the empty
            ' date meaning active.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set

    End Property

#End Region

#Region " mDataTableInit() "

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        With mDataTable
            ' Id defaults to 0, the marker for a new record.
            .Columns.Add(New DataColumn("PackoutReportTextId", GetType(Integer)) _
                With {.DefaultValue = 0 })

            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) _
                With {.DefaultValue = "" })

            ' Both range dates default to Constants.EmptyDateValue, which ValidateRecord
            ' reports as "must be specified".
            .Columns.Add(New DataColumn("PackedOnFrom", GetType(Date)) _
                With {.DefaultValue = Constants.EmptyDateValue })

            .Columns.Add(New DataColumn("PackedOnTo", GetType(Date)) _
                With {.DefaultValue = Constants.EmptyDateValue })

            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) _
                With {.DefaultValue = Constants.EmptyDateValue })

            ' This column has no default. AddNew sets it, and the property getter maps DBNull
            ' to Date.MinValue.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))

            ' The stamp starts as Nothing. A new record gets its stamp from the insert's
            ' output parameter.
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) _
                With {.DefaultValue = Nothing })

        End With
    End Sub

#End Region

#Region " Field Names "


    Public Class FieldNames

        Public Const Id As String = "PackoutReportTextId"
        Public Const PackoutReportTextId As String = "PackoutReportTextId" 
        Public Const ReportText As String = "ReportText"
        Public Const PackedOnFrom As String = "PackedOnFrom"
        Public Const PackedOnTo As String = "PackedOnTo"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Returns the SQL for the Open Record (which is used to auto-generating the stored procedures) but without the where.
        ''' </summary>
        ''' <remarks>This string will have to be updated whenever the source data is refreshed.</remarks>
        Public Const OpenRecordSelect As String = "SELECT  PackoutReportTextId, ReportText, PackedOnFrom, PackedOnTo, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportText]"

        Public Shared Function ToArray() As String()
            ' The order here follows the columns in mDataTableInit. InitDataRow and
            ' GetFieldNames both use this list.
            Return New String() {"PackoutReportTextId", "ReportText", PackedOnFrom, PackedOnTo, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
