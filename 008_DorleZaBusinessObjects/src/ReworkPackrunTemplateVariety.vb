Imports Torvovia.Core
Imports System.Web
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <remarks>
''' </remarks>
''' 
<DataContract()>
Public Class ReworkPackrunTemplateVariety
    Inherits BaseBusinessClass


    ''' <summary>
    ''' This constant is also used as the ReworkPackrunTemplateId column name in the insert, as the
    ''' parameter name, and as the filter column. It must stay equal to that column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkPackrunTemplateId"
    Public Const ClassNameToText As String = "Rework Packrun Template Variety"
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplateVariety]"

    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region "Filter Arguments"


        Public Sub New()
            ' Every new filter starts with this default DeletedDate parameter. The lookups below
            ' that call ClearFilterParameters start from an empty filter instead.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Primary key Filter property
        ''' </summary>
        ''' <value>The new ReworkPackrunTemplateVarietyId Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [Id](Optional [arithOperator] As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter is set. The arithOperator argument is only used by
                ' the setter.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ReworkPackrunTemplateVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReworkPackrunTemplateVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ReworkPackrunTemplateId Filter property
        ''' </summary>
        ''' <value>The new ReworkPackrunTemplateId Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [ReworkPackrunTemplateId](Optional [arithOperator] As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' VarietyId Filter property
        ''' </summary>
        ''' <value>The new VarietyId Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [VarietyId](Optional [arithOperator] As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' IsInwards Filter property
        ''' </summary>
        ''' <value>The new IsInwards Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [IsInwards](Optional [arithOperator] As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsInwards", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsInwards", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate Filter property
        ''' </summary>
        ''' <value>The new DeletedDate Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [DeletedDate](Optional [arithOperator] As String = "=") As Date
            Get
                ' Date.MinValue means no DeletedDate filter is set.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' CreatedDateTime Filter property
        ''' </summary>
        ''' <value>The new CreatedDateTime Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [CreatedDateTime](Optional [arithOperator] As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' ConcurTimeStamp Filter property
        ''' </summary>
        ''' <value>The new ConcurTimeStamp Filter value.</value>
        ''' <remarks>
        ''' </remarks>
        Public Property [ConcurTimeStamp](Optional [arithOperator] As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region
    End Class

    Public Class FieldNames

#Region "Field Names"

        Public Const Id As String = "ReworkPackrunTemplateVarietyId"
        Public Const ReworkPackrunTemplateVarietyId As String = "ReworkPackrunTemplateVarietyId"
        Public Const ReworkPackrunTemplateId As String = "ReworkPackrunTemplateId"
        Public Const VarietyId As String = "VarietyId"
        Public Const IsInwards As String = "IsInwards"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Column order matches ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ReworkPackrunTemplateVarietyId, ReworkPackrunTemplateId, VarietyId, IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateVariety]"

        Public Shared Function ToArray() As String()

            ' Same order as the columns in OpenRecordSelect.
            Return New String() {"ReworkPackrunTemplateVarietyId", "ReworkPackrunTemplateId", VarietyId, IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
#End Region
    End Class


    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT ReworkPackrunTemplateVarietyId, ReworkPackrunTemplateId As [Rework Packrun Template] FROM [dbo].[ReworkPackrunTemplateVariety]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkPackrunTemplateId"


    Private _reworkPackrunTemplate As ReworkPackrunTemplate
    Private _variety As Variety

    Public SkipDbUniquesness As Boolean

#Region " Property access methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ReworkPackrunTemplateVariety.FilterArguments
    End Function

    ''' <summary>
    ''' Used in filter expressions with a generic type to identify your business objects properties.
    ''' This avoids the use of hard coded strings for filter expressions.
    ''' This ensures the filter expression is not broken by property name changes as the compiler will identify missing properties.
    ''' Function name is 'Property' + Field Name
    ''' </summary>
    ''' <returns>The Table Field name as a String.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim retVal As String
        Select Case m.Name
            ' Matches the overridden ID property. ID and ReworkPackrunTemplateVarietyId map to the
            ' same column.
            Case "ID"
                retVal = FieldNames.Id

            Case DISPLAY_FIELDNAME
                retVal = FieldNames.ReworkPackrunTemplateId

            Case "VarietyId"
                retVal = FieldNames.VarietyId

            Case "IsInwards"
                retVal = FieldNames.IsInwards

            Case "DeletedDate"
                retVal = FieldNames.DeletedDate

            Case "CreatedDateTime"
                retVal = FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                retVal = FieldNames.ConcurTimeStamp

            Case Else
                ' Any property name not listed here throws NotSupportedException instead of
                ' returning an empty name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
        Return retVal
    End Function

    ''' <summary>
    ''' Disables the new, view, edit, delete and re-activate buttons in the GUI. Also turns
    ''' off any UI creation of sub tabs such as the audit tab.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' You may want to turn this on for some business objects that are just for combo lists
    ''' such as a 'Chemical List'.
    ''' </remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False 'Change to 'True' if you want generic buttons to be enabled.
        End Get
    End Property

    ''' <summary>
    ''' Used for displaying this object in the UI. Override the ToString method.
    ''' </summary>
    ''' <returns>A string representing this object. i.e. Full Name, Account number.</returns>
    ''' <remarks>
    ''' Note this must be kept in sync with the UniqueDescription property below.
    ''' </remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Used where a unique description for the object is needed. i.e. Full Name, Account Number. This may be the same as ToString above.
    ''' This is likely to change to also be a concatenated string
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' Note this must be kept in sync with the ToString method above.
    ''' </remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            ' Only the template id number, so an id of 42 gives "42". ToString returns the same.
            sb.Append(ReworkPackrunTemplateId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' The field name to use when finding this object.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' By default, this is the first 'string' field.
    ''' </remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "" 'This find expects a Like clause so you could append a '%' in there.
        End Get
    End Property


    ''' <summary>
    ''' The primary key field name for this object.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' This is the only time the word 'ID' should be used in a field name reference by a business object.
    ''' </remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ReworkPackrunTemplateVarietyId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.ReworkPackrunTemplateVarietyId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ReworkPackrunTemplateVariety.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return ReworkPackrunTemplateVariety.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's Id field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety Id value.</value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property [ID]() As Object
        Get
            ' DBNull reads as 0, the same id that OpenRecord rejects and RecordData treats as new.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's ReworkPackrunTemplateId field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety ReworkPackrunTemplateId value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Rework Packrun Template")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Rework Packrun Template is required")>
    <UIHint("DDLReworkPackrunTemplates")> _
    <RadListFilter(True, 0)>
    Public Property ReworkPackrunTemplateId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property ReworkPackrunTemplate() As ReworkPackrunTemplate
        Get
            ' The related template is cached per instance. It is only reloaded when its ID no
            ' longer matches ReworkPackrunTemplateId.
            If _reworkPackrunTemplate Is Nothing Then
                _reworkPackrunTemplate = New ReworkPackrunTemplate(mSysArgs, mDbTransaction)
                _reworkPackrunTemplate.AddNew()
            End If
            With _reworkPackrunTemplate
                'Make sure we have the correct row loaded
                If CInt(.ID) <> Me.ReworkPackrunTemplateId Then
                    ' An id of -1 gives a blank new template instead of a database lookup.
                    If Me.ReworkPackrunTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim methRes As IMethodResult
                        methRes = .OpenRecord(Me.ReworkPackrunTemplateId)
                        If methRes.Result <> IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is dropped before throwing so the next access retries the
                            ' load. The With block still holds the old reference, which supplies
                            ' ClassNameAsWords for the message.
                            _reworkPackrunTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkPackrunTemplate
        End Get
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's VarietyId field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety VarietyId value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", "VarietyId")> _
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")> _
    <RadListFilter(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    Public ReadOnly Property Variety() As Variety
        Get
            ' The related variety is cached per instance. It is only reloaded when its ID no
            ' longer matches VarietyId.
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                'Make sure we have the correct row loaded
                If CInt(.ID) <> Me.VarietyId Then
                    ' VarietyId defaults to -1 in mDataTableInit, so a fresh record gets a blank
                    ' Variety here without a database lookup.
                    If Me.VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim methRes As IMethodResult
                        methRes = .OpenRecord(Me.VarietyId)
                        If methRes.Result <> IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is dropped before throwing so the next access retries the
                            ' load. The With block still supplies ClassNameAsWords for the
                            ' message.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's IsInwards field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety IsInwards value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Is Inwards")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", "IsInwards")> _
    <UIHint("CheckBox")>
    Public Property IsInwards() As Boolean
        Get
            Return mDataRow("IsInwards")
        End Get
        Set(value As Boolean)
            mDataRow("IsInwards") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's DeletedDate field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety DeletedDate value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date.MinValue, the value of an unset Date, is stored as Constants.EmptyDateValue so
            ' "not deleted" has one stored value. RecordIsDeleted always follows the value
            ' written.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's CreatedDateTime field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety CreatedDateTime value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
   
    End Property

    ''' <summary>
    ''' Returns the ReworkPackrunTemplateVariety's ConcurTimeStamp field.
    ''' </summary>
    ''' <value>The new ReworkPackrunTemplateVariety ConcurTimeStamp value.</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ReworkPackrunTemplateVariety]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp is returned as Nothing rather than an empty array.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Create a new ReworkPackrunTemplateVariety object instance in memory for populating.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Taken from the local machine clock, not the server.
        mDataRow("CreatedDateTime") = Date.Now
        ' Written straight to the row, bypassing the DeletedDate setter. RecordIsDeleted is set to
        ' False above to match.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Clone keeps every other column value but zeroes the key and marks the row new. The next
        ' save inserts a copy under a new identity.
        mbIsNew = True
        OldId = 0
        mDataRow("ReworkPackrunTemplateVarietyId") = 0
    End Sub

    ''' <summary>
    ''' Determine if a ReworkPackrunTemplateVariety object exists based on the filter arguments specified.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>True if at least one instance of the object exists.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determine if a ReworkPackrunTemplateVariety object exists based on the Id specified.
    ''' </summary>
    ''' <param name="value">The Id.</param>
    ''' <returns>True if at ReworkPackrunTemplateVariety exists.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull returns False without a query.
        If IsDBNull(value) Then Return False
        Dim objFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return RecordExists(objFilterArgs)
        End With
    End Function

    ''' <summary>
    ''' This initialises a DataRow and is used for creating new Filters etc.
    ''' </summary>
    ''' <param name="dataRow">The DataRow.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance provides a row with this table's column defaults from
        ' mDataTableInit.
        Dim dat As New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
        Dim row As DataRow = dat.mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Retrieve a ReworkPackrunTemplateVariety Id given the primary code field.
    ''' </summary>
    ''' <param name="value">The code to search for.</param>
    ''' <returns>A valid Id or 0.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open (Load) a existing populated record for this ReworkPackrunTemplateVariety based on its Id.
    ''' This must be shared in order for the object initialiser to use it.
    ''' </summary>
    ''' <param name="value">The record's Id.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' If the Id is 0 then we have a problem
    ''' </remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Nothing also converts to 0 and is rejected. DBNull or non-numeric text makes CInt throw.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to open record where Id has not been specified.")
        End If
        Dim objFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return OpenRecordByFilterArguments(objFilterArgs)
        End With
    End Function

    ''' <summary>
    ''' Open (Load) a existing populated record for this ReworkPackrunTemplateVariety based on the filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Saves an existing ReworkPackrunTemplateVariety object. All checks are performed within this method to ensure data integrity.
    ''' </summary>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' If the record has been updated by another user, a 'DataConcurrency' result is returned.
    ''' If validation of a field fails then an Invalid result is returned.
    ''' </remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves an existing ReworkPackrunTemplateVariety object. All checks are performed within this method to ensure data integrity.
    ''' </summary>
    ''' <param name="broadCastEvents">Determines if save events are created.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' If the record has been updated by another user, a 'DataConcurrency' result is returned.
    ''' If validation of a field fails then an Invalid result is returned.
    ''' </remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' Mobile and Web clients hand the save to DalvaVanProvider. None of the local
            ' validation, timestamp or HasChanges steps below run on this path.
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                Dim meth As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, meth.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    meth.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    meth.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return meth

            Case Else
                ' Cleared first so that a True left from an earlier concurrency failure does not
                ' outlive this attempt.
                ReOpenRequired = False

                ' Field checks and the timestamp check run before HasChanges. A stale or invalid
                ' record is therefore reported even when nothing was edited.
                Dim lstErrs As List(Of IValidateRecordResult) = ValidateRecord()
                Call ValidateRecordUsingDatabase(lstErrs)

                'Return success of data validation.
                If lstErrs.Count > 0 Then
                    Return New MethodResult(lstErrs)
                End If


                ' Only reached when validation passed. An unchanged record returns Ok with no
                ' database write and no broadcast.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                End If

                Try
                    Dim Command As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A count of 0 means the UPDATE matched no row: the id is gone, or the
                    ' timestamp changed since load. ReOpenRequired tells the caller to reload
                    ' before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, Command) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DataConcurrency)
                    End If
                    ' On insert, the identity returned through ReturnId becomes the primary key.
                    ' OldId only follows it further down.
                    If mbIsNew Then
                        'Assign the primary key to the object
                        mDataRow(FieldNames.ReworkPackrunTemplateVarietyId) = CInt(mDb.GetParameterValue(Command, "ReturnId"))
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                    ' always copied back. Without it, the next save would fail the WHERE match on
                    ' ConcurTimeStamp.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        'Get the new timestamp.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(Command, FieldNames.ConcurTimeStamp)
                    End If
                    'Note mDb is now correctly set and you can extract any values for use in audit logging
                    'and to update the object's concurrency timestamp field.
                    SaveRecordAudit(action)

                    ' This runs after the new id and timestamp are written into the row, so they
                    ' are accepted together with the user's edits.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)

                    ' For example, an insert returning 57 sets ID and OldId to 57, and the next
                    ' save issues an UPDATE with WhereId = 57.
                    OldId = ID 'New code needed so that if we save a second time it knows to do an update not insert.
                    mbIsNew = False 'Needed in case where record is cloned and then saved. This is a second save.

                    result.Result = IMethodResult.MethodResultStatus.Ok

                Catch ex As Exception
                    ' Any exception becomes a failed MethodResult instead of propagating. A throw
                    ' before the end of the Try leaves mbIsNew and OldId as they were.
                    result = New MethodResult("Error Saving Rework Packrun Template Variety", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Save a list of checked or unchecked data.
    ''' </summary>
    ''' <param name="datObject">The Data Object representing the data you want to save.</param>
    ''' <param name="parentObjectTypeName">The Parent Object Type Name. i.e. "Product"</param>
    ''' <param name="parentId">The id of the parent object to save the data for if any. This may be nothing if there is no parent required.</param>
    ''' <param name="checkedValues">An array of checked values to add. This may be nothing.</param>
    ''' <param name="unCheckedValues">An array of unchecked values to delete. This may be nothing.</param>
    ''' <param name="optionalArgument">An optional argument that may or may not be used. This allows for future expansion</param>
    ''' <returns>A IMethodResult object</returns>
    ''' <remarks>
    ''' This method is typically only called from a related GUI object of type 'Checked List' for
    ''' related many to many tables.
    ''' </remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                Dim meth As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, meth.ErrorMessage) Then
                    meth.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    meth.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return meth
            Case Else
                Dim lngMemberId As Integer = parentId

                Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments

                'add checked values
                With mFilterArgs
                    If checkedValues IsNot Nothing Then
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim lngListId As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        .ReworkPackrunTemplateId("=") = lngMemberId
                        .VarietyId("=") = lngListId
                        If Not RecordExists(mFilterArgs) Then
                            Call AddNew()
                            ReworkPackrunTemplateId = lngMemberId
                            VarietyId = lngListId
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                                Return result
                            End If
                        End If
                    Next
                    End If
                    'delete unchecked values
                    If unCheckedValues IsNot Nothing Then
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim lngListId As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .ReworkPackrunTemplateId("=") = lngMemberId
                        .VarietyId("=") = lngListId
                        If RecordExists(mFilterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(mFilterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                                Return result
                            End If
                        End If
                    Next
                    End If
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Select
    End Function

    ''' <summary>
    ''' Property to determine if the current object has changes or is flagged as being new.
    ''' </summary>
    ''' <value>True if the object is New or has Changes.</value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' Insert or update is chosen by mbIsNew. bIsInsert only sets the timestamp parameter
        ' direction, and SaveRecord passes mbIsNew for both.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        Call SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim strSQL As New System.Text.StringBuilder
        ' Only these four columns are sent. ReworkPackrunTemplateVarietyId, CreatedDateTime and
        ' ConcurTimeStamp are not, so the CreatedDateTime set in AddNew is not written by this
        ' statement.
        strSQL.Append("INSERT INTO [dbo].[ReworkPackrunTemplateVariety](")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", VarietyId")
        strSQL.Append(", IsInwards")
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @ReworkPackrunTemplateId")
        strSQL.Append(", @VarietyId")
        strSQL.Append(", @IsInwards")
        strSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this batch, not one made by a
        ' trigger. The same statement reads back the new row's ConcurTimeStamp so the next update
        ' can be concurrency-checked.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateVariety] WHERE ReworkPackrunTemplateVarietyId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("UPDATE [dbo].[ReworkPackrunTemplateVariety] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' The WHERE clause matches both the id the row was loaded with and its original
        ' ConcurTimeStamp. If someone else saved the row in between, the update touches no row.
        strSQL.Append(" WHERE ReworkPackrunTemplateVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateVariety] WHERE ReworkPackrunTemplateVarietyId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId is OldId, the id the record was loaded or last saved with, not the current ID
        ' value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Parameter names must match the @names in the insert. The first one comes from
        ' DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ReworkPackrunTemplateId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "IsInwards", DbType.Boolean, IsInwards)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Add binary output parameter
        Dim param = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The DirectCast above needs the command to be a SqlClient command. A command from any
        ' other provider fails there with InvalidCastException.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            'The sql is making use of the original timestamp so we can detect if the record has been updated
            param.Direction = ParameterDirection.InputOutput
            ' The timestamp loaded with the record is sent in for the WHERE match. The same
            ' parameter comes back holding the row's new timestamp.
            param.Value = ConcurTimeStamp
        End If
        ' On insert, ReturnId carries the new identity. On update, it echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Ensure that the record entered is ok before saving.
    ''' </summary>
    ''' <returns>A List of ValidateRecordCheck's or Nothing of everything is ok.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only 0 counts as missing.
        If Me.ReworkPackrunTemplateId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Rework Packrun Template must be specified."))
        End If
        If Me.VarietyId <= 0 Then
            errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Ensure that when saving, the record being saved does not conflict with an existing record.
    ''' </summary>
    ''' <returns>A List of ValidateRecordCheck's or Nothing of everything is ok.</returns>
    ''' <remarks>
    ''' This is designed to check unique indexes for example.
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' A stale timestamp is reported as a validation error, so SaveRecord returns before any
        ' write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        'This works out if we need to test the timestamp or the ID for this table.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim objFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        With objFilterArgs
            .ClearFilterParameters()
            ' Looks up by OldId, the stored row's id, together with the timestamp held in memory.
            ' A match means nobody has saved the row since it was loaded.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(objFilterArgs)
        End With

    End Function

    ''' <summary>
    ''' Deletes a Rework Packrun Template Variety record based on the Id specified.
    ''' </summary>
    ''' <param name="value">The Id of the record to delete.</param>
    ''' <param name="broadCastEvents">Determines if delete events are created.</param>
    ''' <param name="ignoreWarnings">Determines if Warnings are checked or Ignored.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals matches only a boxed Integer 0, so a Long or string zero goes on to the lookup.
        ' Nothing throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.ReworkPackrunTemplateVarietyId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Mobile and Web clients delegate the whole delete to DalvaVanProvider, including the
            ' EnforceDelete flag.
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                Dim meth As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, meth.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    meth.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    meth.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return meth

            Case Else

                Try
                    ' The server date, not the local clock, decides whether DeletedDate is already
                    ' in the past. Such a record returns Ok without a second delete unless
                    ' EnforceDelete is set.
                    Dim result As IMethodResult = OpenRecord(value)

                    'If EnforceDelete is false and Deleted Date is set then also skip EXIT this suboutine
                    If result.Result = IMethodResult.MethodResultStatus.Ok AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then
                        'Record has already been deleted. DeleteDate should be -1.
                        'EnforceDelete is usually only used by the undelete and comms archive database access code.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If

                    'See if there's any reason why this record shouldn't be deleted
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                    'Now delete any child records that belong to this object. i.e, Password table has a PersonID.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If

                    'Get Deleted Date if any
                    Dim objFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
                    objFilterArgs.ClearFilterParameters()
                    objFilterArgs.Id("=") = value
                    ' The command is built from a fresh filter holding only this id after
                    ' ClearFilterParameters, so only this record is targeted.
                    Using myCommand As DbCommand = CreateDeleteDbCommand(objFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    End Using

                    RecordIsDeleted = True 'If we ever call save again in the code - make sure we get the delete.
                    DeleteRecordAudit()

                    ' Broadcasts the id that was passed in.
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Rework Packrun Template Variety' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Determines if the record can be deleted.
    ''' </summary>
    ''' <param name="value">The Id to test.</param>
    ''' <param name="ignoreWarnings">Determines if Warnings are checked or Ignored.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Note: This does not check for child records.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim Result As New MethodResult(IMethodResult.MethodResultStatus.Exception)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return Result

            Case Else
                Dim strClass = Me.ClassNameAsWords 'Get name for use in error messages

                'Implement any additional logic - this is just the base logic.

                If Len(Result.ErrorMessage) > 0 Then
                    'We also have at least an error message or a warning
                    Return Result
                End If


                ' No delete rules are added above, so ErrorMessage and WarningMessage are still
                ' empty and every path from here returns Ok.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                End If

                If Len(Result.WarningMessage) > 0 Then
                    'If its just a warning then return and let the user decide
                    Return Result
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Ok
                    Return Result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance gets mSysArgs but not mDbTransaction.
        Return DeleteRecordsByIds(New ReworkPackrunTemplateVariety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        ' The only filter is the constructor's default DeletedDate parameter. Nothing is broadcast
        ' and warnings are not ignored.
        Return Me.DeleteRecordsByFilterArguments(mFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete Children. i.e. have another 'is dependent on this records' checks to perform?
    ''' </summary>
    ''' <param name="value">The Id to test.</param>
    ''' <param name="broadCastEvents">Determines if delete events are created.</param>
    ''' <param name="ignoreWarnings">Determines if Warnings are checked or Ignored.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            'no child objects (multi objects save their child objects on save) so return ok
            'Implement any child deletions - this is just the base logic.
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Rework Packrun Template Variety", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As ReworkPackrunTemplateVariety.FilterArguments
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        ' Only with EnforceDelete is the constructor's default DeletedDate parameter cleared.
        ' Otherwise that parameter stays on the filter alongside the one added by the caller.
        If EnforceDelete Then
            mFilterArgs.ClearFilterParameters()
        End If
        Return mFilterArgs
    End Function

    ''' <summary>
    ''' Deletes Rework Packrun Template Variety records based on the ReworkPackrunTemplateId.
    ''' Optionally broadcasts the deletes.
    ''' </summary>
    ''' <param name="value">The ReworkPackrunTemplateId.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function DeleteRecordsByReworkPackrunTemplateId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim mFilterArgs As ReworkPackrunTemplateVariety.FilterArguments = GetDeleteFilterArguments()
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(mFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes Rework Packrun Template Variety records based on the VarietyId.
    ''' Optionally broadcasts the deletes.
    ''' </summary>
    ''' <param name="value">The VarietyId.</param>
    ''' <returns>An IMethodResult object.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim mFilterArgs As ReworkPackrunTemplateVariety.FilterArguments = GetDeleteFilterArguments()
        mFilterArgs.VarietyId("=") = value
        Return DeleteRecordsByFilterArguments(mFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Re-Activates a ReworkPackrunTemplateVariety.
    ''' </summary>
    ''' <param name="value">The Id of the ReworkPackrunTemplateVariety to re-activate</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' DeletedDate is a non-empty constant, so this exit never happens here.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' A separate instance does the reopen and save, so this object's own row, OldId and flags
        ' are left as they were.
        Dim datREThisRec As New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = datREThisRec.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Ok Then
            ' Failures throw ApplicationException instead of returning a result, both here and
            ' after the save.
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' One minute earlier than the recorded deletion, so 14:05 becomes 14:04. It is handed to
        ' ReActivateChildRecords as the cut-off for children.
        Dim rowsDeletedDate As Date = datREThisRec.DeletedDate.AddMinutes(-1) 'used in RE-Activate Child records
        ' Goes through the DeletedDate setter, which also clears RecordIsDeleted before the save.
        datREThisRec.DeletedDate = Constants.EmptyDateValue
        result = datREThisRec.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Ok Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        Call ReActivateChildRecords(value, rowsDeletedDate) 'Note the deleted date enforces this to NOT reactivate the UserGroupRights record.

    End Sub

    ''' <summary>
    ''' Re-Activate any child records related to ReworkPackrunTemplateVariety.
    ''' </summary>
    ''' <param name="value">The Id of the record.</param>
    ''' <param name="originalDeletedDate">The date the record was deleted. This is used to ensure child records do not recover additional deleted items.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'No child objects to activate - but we need to provide this method to fulfill the requirements of the base class.
    End Sub

    ''' <summary>
    ''' Returns a LinQ type object for querying purposes by a form or business object.
    ''' </summary>
    ''' <returns>IQueryable(Of ReworkPackrunTemplateVariety)</returns>
    ''' <remarks>
    ''' Typical use is always to pass in the group the filter is being called from using:  Me. For example:
    ''' Dim mBusObj As New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
    ''' If Not userGroupRight.ProcessSecurity(Me) Then Return
    ''' </remarks>
    Public Function ReworkPackrunTemplateVarietys() As IQueryable(Of ReworkPackrunTemplateVariety)
        Return ReworkPackrunTemplateVarietys(New ReworkPackrunTemplateVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a LinQ type object for querying purposes by a form or business object.
    ''' </summary>
    ''' <returns>IQueryable(Of ReworkPackrunTemplateVariety)</returns>
    ''' <remarks>
    ''' Typical use is always to pass in the group the filter is being called from using:  Me. For example:
    ''' Dim mBusObj As New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
    ''' If Not userGroupRight.ProcessSecurity(Me) Then Return
    ''' </remarks>
    Private Function ReworkPackrunTemplateVarietys(filterArgs As IFilterArguments) As IQueryable(Of ReworkPackrunTemplateVariety)
        Dim rows As DataTable
        Dim ListOfReworkPackrunTemplateVariety As New List(Of ReworkPackrunTemplateVariety)
        Dim row As DataRow
        Dim busObj As ReworkPackrunTemplateVariety

        ' Loads every column of each matching row so each business object is fully populated.
        Const fields As String = FieldNames.OpenRecordSelect
        Dim sortFields As String = String.Empty

        Using Command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fields, sortFields)
            rows = ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using

        For Each row In rows.Rows
            busObj = New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
            busObj.OpenRecordByDataRow(row)
            ListOfReworkPackrunTemplateVariety.Add(busObj)
        Next

        ' The rows are already loaded. LINQ applied to the result runs in memory over this array,
        ' not as SQL.
        Return ListOfReworkPackrunTemplateVariety.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ReworkPackrunTemplateVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a datatable of ReworkPackrunTemplateVariety objects.
    ''' </summary>
    ''' <returns>A populated DataTable.</returns>
    ''' <remarks>
    ''' Sorts by short code.
    ''' Sometimes you will need to add the WHERE clause values manually. The concatenation may be required for numeric values for example.
    ''' </remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim result As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else


                Dim OptionalStringArgument As String = filterArgs.OptionalStringArgument
                Dim strSQLField As String
                Dim strSQLOrderBy As String
                Dim strSQLGroupBy As String
                Select Case OptionalStringArgument
                    Case ""
                        ' LIST_SQL returns the template id, not its description, under [Rework
                        ' Packrun Template].
                        strSQLField = LIST_SQL
                        strSQLOrderBy = LIST_SQL_ORDER_BY
                        strSQLGroupBy = ""
                    Case Else
                        ' Only the default empty argument is supported. Any other value throws
                        ' SystemException.
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim strSQLWhere As String = CreateWhereFromArrayList(filterArgs)

                ' Note: Typical it is not necessary to have a 'WHERE' clause if none of the fields are joined 'from'.
                Using myCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQLField, strSQLWhere, strSQLOrderBy, strSQLGroupBy)
                    result = ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using

        End Select
        Return result
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ReworkPackrunTemplateVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a datatable of ReworkPackrunTemplateVariety objects.
    ''' </summary>
    ''' <returns>A populated DataTable.</returns>
    ''' <remarks>
    ''' Useful for populating combo boxes; sorts by description
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSQLField As String
        Dim strSQLOrderBy As String
        Dim strSQLGroupBy As String

        Dim OptionalStringArgument As String = filterArgs.OptionalStringArgument
        Select Case OptionalStringArgument
            Case ""
                strSQLGroupBy = ""
                strSQLOrderBy = ""
                ' The LEFT OUTER JOIN keeps rows whose template is missing, with a null
                ' description.
                strSQLField = "SELECT  [dbo].[ReworkPackrunTemplateVariety].ReworkPackrunTemplateVarietyId As [ID], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template] FROM [dbo].[ReworkPackrunTemplateVariety]  LEFT OUTER JOIN [dbo].[ReworkPackrunTemplate] ON [dbo].[ReworkPackrunTemplateVariety].ReworkPackrunTemplateId = [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId"
                strSQLOrderBy = " ORDER BY dbo.ReworkPackrunTemplate.ReworkPackrunTemplateDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strSQLWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSQLField, strSQLWhere, strSQLOrderBy, strSQLGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim lstFields(-1) As String
        lstFields = GetMappedFieldNames(lstFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, lstFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim strSQL As String = String.Empty
        Return FetchList(filterArgs, strSQL)
    End Function

    ''' <summary>
    ''' List available ReworkPackrunTemplateVariety objects based on the additional filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>A DataTable of results.</returns>
    ''' <remarks>
    ''' Sorted by code.
    ''' Sometimes you will need to add the WHERE clause values manually. The concatenation may be required for numeric values for example.
    ''' </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            ' Nothing is replaced by a new filter, which carries the default DeletedDate
            ' parameter.
            filterArgs = New ReworkPackrunTemplateVariety.FilterArguments
        End If
        With filterArgs
            Dim strSQLField As String
            Dim strSQLFrom As String

            Dim OptionalStringArgument As String = filterArgs.OptionalStringArgument
            Select Case OptionalStringArgument
                Case ""
                    ' The INNER JOINs drop any row whose template or variety is missing from its
                    ' table.
                    strSQLField = "SELECT [dbo].[ReworkPackrunTemplateVariety].ReworkPackrunTemplateVarietyId AS [ID], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId, [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[ReworkPackrunTemplateVariety].IsInwards AS [Is Inwards], [dbo].[ReworkPackrunTemplateVariety].DeletedDate AS [Deleted Date], [dbo].[ReworkPackrunTemplateVariety].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ReworkPackrunTemplateVariety]  INNER JOIN dbo.[ReworkPackrunTemplate] ON [dbo].[ReworkPackrunTemplateVariety].[ReworkPackrunTemplateId] = dbo.[ReworkPackrunTemplate].[ReworkPackrunTemplateId] INNER JOIN dbo.[Variety] ON [dbo].[ReworkPackrunTemplateVariety].[VarietyId] = dbo.[Variety].[VarietyId]"
                    strSQLFrom = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim strSQLWhere As String = CreateWhereFromArrayList(filterArgs)

            Return FetchList(filterArgs, strSQLField, strSQLWhere, orderBySql, strSQLFrom)

        End With
    End Function

    ''' <summary>
    ''' Performs custom Fetch commands and returns the information in a DataSet
    ''' </summary>
    ''' <param name="fetchName">The name of the fetch command.</param>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>A DataSet.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' Desktop clients have no named fetches. Every fetchName, including an empty one,
                ' throws SystemException.
                Select Case fetchName
                    Case ""
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' Desktop clients support no generic operations. The call returns False with
                ' errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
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
    ''' Returns a generic List collection of ReworkPackrunTemplateVariety objects.
    ''' </summary>
    ''' <returns>A GenericList of ReworkPackrunTemplateVariety objects.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ListAsReworkPackrunTemplateVarietys() As List(Of ReworkPackrunTemplateVariety)
        Return ListAsReworkPackrunTemplateVarietys(Nothing)
    End Function

    ''' <summary>
    ''' Returns a generic List collection of ReworkPackrunTemplateVariety objects.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>A GenericList of ReworkPackrunTemplateVariety objects.</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function ListAsReworkPackrunTemplateVarietys(filterArgs As IFilterArguments) As List(Of ReworkPackrunTemplateVariety)
        Dim rows As DataTable
        Dim ListOfReworkPackrunTemplateVariety As New List(Of ReworkPackrunTemplateVariety)
        Dim row As DataRow
        Dim busObj As ReworkPackrunTemplateVariety

        Const fields As String = FieldNames.OpenRecordSelect
        Dim sortFields As String = String.Empty

        Using Command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fields, sortFields)
            rows = ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using

        For Each row In rows.Rows
            busObj = New ReworkPackrunTemplateVariety(mSysArgs, mDbTransaction)
            busObj.OpenRecordByDataRow(row)
            ListOfReworkPackrunTemplateVariety.Add(busObj)
        Next

        Return ListOfReworkPackrunTemplateVariety
    End Function


    Public Function ReworkPackrunTemplateVarietysByReworkPackrunTemplateId(value As Integer, deletedDate As Date) As IQueryable(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        ' Keeps rows whose DeletedDate is on or after the given date. Every By helper below uses
        ' the same pattern.
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return ReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function ListAsDataTableByReworkPackrunTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return ListAsDataTable(mFilterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateVarietysByReworkPackrunTemplateId(value As Integer, deletedDate As Date) As List(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return ListAsReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function FetchListForComboControlByReworkPackrunTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return FetchListForComboControl(mFilterArgs)
    End Function

    Public Function ReworkPackrunTemplateVarietysByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.VarietyId("=") = value
        Return ReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.VarietyId("=") = value
        Return ListAsDataTable(mFilterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateVarietysByVarietyId(value As Integer, deletedDate As Date) As List(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.VarietyId("=") = value
        Return ListAsReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.VarietyId("=") = value
        Return FetchListForComboControl(mFilterArgs)
    End Function

    Public Function ReworkPackrunTemplateVarietysByDeletedDate(value As Date) As IQueryable(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = value
        Return ReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(mFilterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateVarietysByDeletedDate(value As Date) As List(Of ReworkPackrunTemplateVariety)
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = value
        Return ListAsReworkPackrunTemplateVarietys(mFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(mFilterArgs)
    End Function


    ''' <summary>
    ''' Returns the count of Rework Packrun Template Variety records based on ReworkPackrunTemplateId filter criteria.
    ''' </summary>
    ''' <param name="value">The value of the ReworkPackrunTemplateId</param>
    ''' <returns>The record count of the ReworkPackrunTemplates matching the filter between the date range.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByReworkPackrunTemplateId(value As Integer, deletedDate As Date) As Integer
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        ' Counts rows whose DeletedDate is on or after deletedDate for this template.
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.ReworkPackrunTemplateId("=") = value
        Return RecordCount(mFilterArgs)
    End Function
    ''' <summary>
    ''' Returns the count of Rework Packrun Template Variety records based on VarietyId filter criteria.
    ''' </summary>
    ''' <param name="value">The value of the VarietyId</param>
    ''' <returns>The record count of the ReworkPackrunTemplateVarietys matching the filter between the date range.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = deletedDate
        mFilterArgs.VarietyId("=") = value
        Return RecordCount(mFilterArgs)
    End Function
    ''' <summary>
    ''' Returns the count of Rework Packrun Template Variety records based on DeletedDate filter criteria.
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate.</param>
    ''' <returns>The record count of the ReworkPackrunTemplateVarietys matching the filter.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim mFilterArgs As New ReworkPackrunTemplateVariety.FilterArguments
        mFilterArgs.DeletedDate(">=") = value
        Return RecordCount(mFilterArgs)
    End Function
#End Region

#Region " Private Methods "
#End Region

#Region " Constructors "

    Public Sub New()
        'Initialise any objects for the first time here if using VB 2003 or lower. 
        'Add initialisations that need to re-occur after a Clear() method call in NewCommon().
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords supplies the name used in error messages, such as the failed-open text
        ' in the lazy properties.
        ClassNameAsWords = ClassNameToText
        ' Marks the class as using DeletedDate for deletes.
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The default select statement to use when accessing a single record.
    ''' </summary>
    ''' <returns>The SQL string.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Access to the database record represented as a dictionary for generic X to Y object mapping.
    ''' </summary>
    ''' <remarks>
    ''' the keys are the database column names such as 'PersonSurname'
    '''  </remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId follows the incoming id so a later save updates that row. An id of 0 marks the
            ' record as new.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("ReworkPackrunTemplateVarietyId")) = 0)
            ' RecordIsDeleted is derived from the stored DeletedDate, not read from the
            ' dictionary.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property


#End Region

#Region " Tables & Fields "

    ''' <summary>
    ''' Define the DataTable.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Sub mDataTableInit()
        'DataTable Definition
        mDataTable = New DataTable
        Dim mColumn As DataColumn
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.ReworkPackrunTemplateVarietyId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ReworkPackrunTemplateId, GetType(Integer)) With {.DefaultValue = 0})
            ' VarietyId defaults to -1, unlike ReworkPackrunTemplateId's 0. The Variety property
            ' treats -1 as a blank variety.
            .Columns.Add(New DataColumn(FieldNames.VarietyId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.IsInwards, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default value. AddNew fills it, and the CreatedDateTime property returns Nothing,
            ' which is Date.MinValue, while it is DBNull.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            mColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            mColumn.DefaultValue = Nothing
            .Columns.Add(mColumn)

        End With

    End Sub

#End Region
End Class
