' Wraps one freight charge type record, held in a single DataRow (mDataRow) whose columns
' mDataTableInit defines, and reads, validates, saves, deletes and lists such records. Property
' getters and setters read and write mDataRow directly. FilterArguments collects column conditions
' that the base class turns into WHERE clauses for opening, counting, listing and deleting.
' SaveRecord validates first, then builds an INSERT or an optimistic-concurrency UPDATE, reads the
' new key and ConcurTimeStamp back into the row, and moves OldId and mbIsNew on to the saved
' state. When the client type is one of the two data-provider kinds, saving, deleting and fetching
' go to mSysArgs.DalvaVanProvider instead of local SQL.
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Text
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data.Generic
Imports System.Data.Linq.Mapping
Imports DorleZa.DapperObjects
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO


<DataContract> Public Class FreightChargeType
    Inherits BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "FreightChargeTypeDescription"

#Region "IDAO Methods and Parameters"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which appears in error messages such as the one
    ''' in DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText As String = "Freight Charge Type"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. FilterArguments uses it as part of the key for every
    ''' condition it stores, and GetOpenRecordSelect, CreateInsertDbCommand and LIST_SQL all name
    ''' the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreightChargeType]"

    Public SkipDbUniquesness As Boolean

#Region "FieldNames"
	''' <summary>
	''' Column-name constants. Id and FreightChargeTypeId hold the same column name, so the ID
	''' property and Clone write the same cell of mDataRow.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "FreightChargeTypeId"
		Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
		Public Const FreightChargeTypeCode As String = "FreightChargeTypeCode"
		Public Const FreightChargeTypeDescription As String = "FreightChargeTypeDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Full select of the six columns without a WHERE clause. Callers pass it to Data.CreateCommand
    ''' with a FilterArguments, which supplies the conditions.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  FreightChargeTypeId, FreightChargeTypeCode, FreightChargeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightChargeType]"

		''' <summary>
		''' Lists each column once (the Id alias is left out), in the same order that mDataTableInit
		''' adds them and that OpenRecordSelect selects them. GetFieldNames and InitDataRow both
		''' rely on this list.
		''' </summary>
		Public Shared Function ToArray() As String()
		Return New String(){ _
			FieldNames.FreightChargeTypeId, _
			FieldNames.FreightChargeTypeCode, _
			FieldNames.FreightChargeTypeDescription, _
			FieldNames.DeletedDate, _
			FieldNames.CreatedDateTime, _
			FieldNames.ConcurTimeStamp _
			}
		End Function
	End Class

#End Region
#Region "FilterArguments Filter Class"
    ''' <summary>
    ''' Each property here stores a condition keyed by table and column. The optional index argument
    ''' is the comparison operator, so args.Id("&lt;&gt;") = 5 records FreightChargeTypeId &lt;&gt;
    ''' 5. A getter reads back the stored value whatever operator is passed to it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property FreightChargeTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Filters bind the code as DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters binds the same column as DbType.String.
                SetFilter(TABLE_NAME, "FreightChargeTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME, which is the FreightChargeTypeDescription column, so
                ' this and the save parameter always point at the same column.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to range on DeletedDate instead of a single operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary comparison on the row-version column. IsTimeStampCurrent uses it to check that
        ''' the stored timestamp still equals the one this object holds.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate condition. Helpers such as
        ''' DeleteAllRecords and the ByDeletedDate queries use the filter as constructed, so they
        ''' keep that condition; most lookups in this class call ClearFilterParameters before
        ''' setting their own conditions.
        ''' </summary>
        Public Sub New()
            Call AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region
#Region "Override the base CreateInstanceOfFilterArguments"
    ''' <summary>
    ''' Lets base-class code build filters of this table-specific type, so they carry the
    ''' DeletedDate default and the typed properties.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region
#Region "Map Property Name to field Name"
    ''' <summary>
    ''' Maps a member name used in a filter expression to its column. For example, "ID" gives
    ''' FreightChargeTypeId and a member named FreightChargeTypeDescription gives DISPLAY_FIELDNAME.
    ''' Any name without a case falls through to the NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "FreightChargeTypeId"
            Case "FreightChargeTypeCode"
                Return "FreightChargeTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
        End Select

        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")

    End Function
#End Region

#End Region 'IDAO Methods and Parameters

    ''' <summary>
    ''' Returns False for this class, so generic UI handling is turned off for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Text form is the code alone, taken from UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder is new, so the separator branch on the next line does not run here. The
            ' result equals FreightChargeTypeCode; for example, code "ABC" gives "ABC".
            Dim unique As New StringBuilder
            If unique.Length > 0 Then unique.Append(", ")
            unique.Append(FreightChargeTypeCode)
            Return unique.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find will use the "FindMember" property if it is specified.
    ''' </summary>
    ''' <value>The name of the property to be used with the Find operation</value>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Find looks records up by code rather than by key.
            Return "FreightChargeTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' Property Holding the Name of the Primary Key Field in Database
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Key column that the base class uses for key-based operations. It is an identity
            ' value read back after an insert.
            Return "FreightChargeTypeId"
        End Get
    End Property

    ''' <summary>
    ''' When used as a combo with a selection value, the value member
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>	
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' Combo value is the integer key, while DisplayMember shows the description.
            Return "FreightChargeTypeId"
        End Get
    End Property

    ''' <summary>
    ''' When used as a combo, the display member
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>	
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FreightChargeType.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the table name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "Concurrency Code"

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored row has changed.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "List SQL"
    ''' <summary>
    ''' Grid list query. The aliases with spaces become the column headers. ListAsDataTable adds the
    ''' WHERE clause separately, so this string has to stay free of one.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreightChargeTypeId, FreightChargeTypeCode As [Freight Charge Type Code], FreightChargeTypeDescription As [Freight Charge Type Description] FROM [dbo].[FreightChargeType]"
    ''' <summary>
    ''' The leading space keeps the clause apart from the preceding SQL once the strings are joined.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightChargeTypeDescription"
#End Region

#Region "DataObject ID"
    ''' <summary>
    ''' Returns 0 instead of DBNull when the key is unset, so callers can compare the key with 0.
    ''' The setter turns both Nothing and DBNull into DBNull.Value in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property
#End Region

#Region "properties"
    ''' <summary>
    ''' The setter trims its value, so "  AB1 " is stored as "AB1", and VB's Trim turns Nothing into
    ''' "", which ValidateRecord then rejects. The StringLength and Required attributes are metadata
    ''' for validation frameworks; ValidateRecord itself checks only for empty text.
    ''' </summary>
    <DisplayName("Code")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    <RadPropertyKey("[dbo].[FreightChargeType]", "FreightChargeTypeCode")>
    Public Property FreightChargeTypeCode() As String
        Get
            Return mDataRow(FieldNames.FreightChargeTypeCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.FreightChargeTypeCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on set in the same way as the code. Its maximum length is 100 instead of 50.
    ''' </summary>
    <DisplayName("Description")>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    <RadPropertyKey("[dbo].[FreightChargeType]", "FreightChargeTypeDescription")>
    Public Property FreightChargeTypeDescription() As String
        Get
            Return mDataRow(FieldNames.FreightChargeTypeDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.FreightChargeTypeDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate - empty date if not deleted
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey("[dbo].[FreightChargeType]", "DeletedDate")>
    Public Property DeletedDate() As DateTime
        Get
            ' Returns the raw column value. A new row has Constants.EmptyDateValue here, from the
            ' column default and from AddNew.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' For a DateTime parameter, Nothing means DateTime.MinValue, so setting Nothing or
            ' MinValue stores EmptyDateValue. Any other date marks the object as deleted through
            ' RecordIsDeleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Not Value = Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

	<DisplayName("Created Date Time")> 
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<RadPropertyKey("[dbo].[FreightChargeType]", "CreatedDateTime")>
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' DBNull becomes Nothing, which is DateTime.MinValue for this return type. The value
			' is set only by AddNew and is not among the columns that CreateInsertDbCommand sends.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return mDataRow(FieldNames.CreatedDateTime)
			End If
		End Get
	End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[FreightChargeType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has DBNull here, because the column default of Nothing is stored as
            ' DBNull, so the getter returns Nothing until a save reads the database's value back.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


#End Region 'properties

#Region "IBOConnector Methods"
    ''' <summary>
    ''' Starts a blank record. OldId is reset to 0 so the update key and timestamp check no longer
    ''' refer to an earlier record, mbIsNew makes the next SaveRecord insert, and CreatedDateTime
    ''' comes from the local clock.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the key and marks the object as new, so the next
    ''' SaveRecord inserts a copy with a new identity. The insert never sends the old timestamp,
    ''' because on an insert the parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.FreightChargeTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without running a query. Any other value is matched against the
    ''' key through a cleared filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A new instance supplies a row with this table's schema and column defaults, and the
        ' field list says which columns are copied.
        InitDataRow(dataRow, (New FreightChargeType(mSysArgs, mDbTransaction)).mDataTable.NewRow, FreightChargeType.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The base lookup resolves a code to its key, returning the key typed as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CType turns Nothing into 0, so Nothing also gets this Failed result without a query. A
        ' non-numeric string makes CType throw InvalidCastException.
        If CType(value, Integer) = 0 Then Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region "Partial OpenRecord and RecordExists"

    ''' <summary>
    ''' Opens by exact equality on the code, the same column that ValidateRecordUsingDatabase checks
    ''' for duplicates.
    ''' </summary>
    Public Function OpenRecordByFreightChargeTypeCode(ByVal freightChargeTypeCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FreightChargeTypeCode("=") = freightChargeTypeCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Existence check by code equality, with the cleared filter holding only that condition.
    ''' </summary>
    Public Function RecordExistsForFreightChargeTypeCode(ByVal freightChargeTypeCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FreightChargeTypeCode("=") = freightChargeTypeCode
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Save Record"

    ''' <summary>
    ''' Saves the record
    ''' </summary>
    ''' <returns>method Result - calling procedure must check value of .Result</returns>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Saves the record
    ''' </summary>
    ''' <param name="broadCastEvents">if True (default) then event is broadcast to the system.</param>
    ''' <returns>method Result - calling procedure must check value of .Result</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The audit and broadcast action is fixed from mbIsNew before saving. A successful insert
        ' therefore reports Insert even though mbIsNew is False afterwards.
        Dim SaveRecordResult As IMethodResult = New MethodResult
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        ' On the two data-provider client types, the provider saves the whole object and fills
        ' result.ErrorMessage by reference. None of the local validation below runs on this path,
        ' and a provider failure is reported as Exception rather than Failed.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider, ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result

            Case Else
                ' Cleared at the start of every local save. It is set to True only when the write
                ' affects no rows, as a signal that the caller should reload the record.
                ReOpenRequired = False

                ' Field checks come first, and the database checks append to the same list. If any
                ' error exists, the whole list is returned before anything is written.
                Dim validationResult As List(Of IValidateRecordResult) = ValidateRecord()

                'Check Database 
                ValidateRecordUsingDatabase(validationResult)

                If validationResult.Count > 0 Then
                    Return New MethodResult(validationResult)
                End If

                ' When nothing has changed, the result is Success with no write, audit or
                ' broadcast, and mbIsNew and OldId stay as they were.
                If Not Me.HasChanges Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                    ' The UPDATE's WHERE clause needs both the key (OldId) and the stored
                    ' ConcurTimeStamp to match. A row changed or deleted by someone else since it
                    ' was read therefore gives 0 and NoRecordsFound, and the object keeps its
                    ' unsaved state.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'no record has been inserted
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.NoRecordsFound)
                    Else
                        If Me.mbIsNew Then
                            ' Only inserts read the identity back through the ReturnId output. An
                            ' update keeps the key the object already has.
                            mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this branch
                        ' always runs. It stores the new row version so that the next update's
                        ' WHERE clause matches.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If
                        ' The audit runs before AcceptChanges, while the DataRow still holds both
                        ' original and current versions. After AcceptChanges the two versions are
                        ' merged.
                        SaveRecordAudit(action)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(action, ID)
                        ' From here on, updates and timestamp checks use the saved key.
                        OldId = ID
                        mbIsNew = False
                        SaveRecordResult.Result = MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, including one from building the command, is wrapped in the
                    ' result. mbIsNew and OldId stay as they were, so the same save can be tried
                    ' again.
                    SaveRecordResult = New MethodResult("Error Saving Freight Charge Type", ex)
                End Try

                Return SaveRecordResult
        End Select
    End Function
#End Region

    ''' <summary>
    ''' For each unchecked value, deletes the record whose key equals that value, if it exists. The
    ''' first failing call returns at once; changes already made by earlier iterations are not
    ''' undone here. Events are not broadcast, because the calls pass False for broadcasting.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
     ByVal datObject As Torvovia.Interfaces.IDataObject, _
     ByVal parentObjectTypeName As String, _
     ByVal parentId As Object, _
     ByVal checkedValues() As Object, _
     ByVal unCheckedValues() As Object, _
     ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        '' NOTE: We don't want to broadcast messages for these changes
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider, ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result
            Case Else
                Dim intKey As Integer = parentId

                Dim intChildKey As Integer
                Dim f As New FreightChargeType.FilterArguments
                With f
                    ' An empty array gives -1 here, so the loop body does not run. A Nothing array
                    ' throws NullReferenceException when Length is read.
                    Dim iMax As Integer = checkedValues.Length - 1
                    For i As Integer = 0 To iMax
                        intChildKey = CInt(checkedValues(i)) '' Child Key Array
                        .ClearFilterParameters()
                        If Not RecordExists(f) Then
                            AddNew()
                            Dim sr As IMethodResult = SaveRecord(False)

                            If sr.Result <> MethodResultStatus.Success Then Return sr
                        End If
                    Next
                    iMax = unCheckedValues.Length - 1
                    For i As Integer = 0 To iMax
                        intChildKey = CInt(unCheckedValues(i)) '' Child Key Array
                        .ClearFilterParameters()
                        .Id("=") = intChildKey
                        If RecordExists(f) Then
                            ' EnforceDelete stays True on this instance after the method returns.
                            ' It then changes the early return in DeleteRecord and what
                            ' GetDeleteFilterArguments clears.
                            EnforceDelete = True
                            Dim dr As IMethodResult = DeleteRecordsByFilterArguments(f, False, True)
                            If dr.Result <> MethodResultStatus.Success Then Return dr
                        End If
                    Next
                End With
                Return New MethodResult(MethodResultStatus.Success)
        End Select
    End Function

#End Region  'IBOConnector Methods

#Region "Database Specific Code"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew, and bIsInsert chooses the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database,
                                                            bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If Me.mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Sends only the code, description and deleted date; the database supplies the identity key,
    ''' CreatedDateTime and ConcurTimeStamp. In the same batch, the trailing SELECT loads the new
    ''' key and row version into the output parameters, and SCOPE_IDENTITY keeps the lookup to the
    ''' identity produced by this insert.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("INSERT INTO [dbo].[FreightChargeType](")
        sqlCommand.Append(FieldNames.FreightChargeTypeCode)
        sqlCommand.Append(", " & FieldNames.FreightChargeTypeDescription)
        sqlCommand.Append(", " & FieldNames.DeletedDate)
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @FreightChargeTypeCode")
        sqlCommand.Append(", @FreightChargeTypeDescription")
        sqlCommand.Append(", @DeletedDate")
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightChargeType] WHERE FreightChargeTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlCommand.ToString)
    End Function

    ''' <summary>
    ''' SaveRecordUpdateSQLGet from the base class supplies the SET list. The WHERE clause adds the
    ''' concurrency condition, and the trailing SELECT returns the same key together with the row
    ''' version the update produced.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sqlCommand As New StringBuilder
        Dim myDbCommand As DbCommand
        sqlCommand.Append("UPDATE [dbo].[FreightChargeType] SET ")
        sqlCommand.Append(SaveRecordUpdateSQLGet)
        sqlCommand.Append(" WHERE FreightChargeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightChargeType] WHERE FreightChargeTypeId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        ' WhereId comes from OldId, not ID, so the update targets the key the record was loaded or
        ' last saved with.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
     myDbCommand As DbCommand,
     bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "FreightChargeTypeCode", DbType.String, Me.FreightChargeTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.FreightChargeTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast needs a SQL Server SqlCommand; any other DbCommand type makes DirectCast throw
        ' InvalidCastException. On an update the InputOutput parameter carries the old timestamp
        ' into the WHERE clause and brings the new one back.
        Dim sqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            sqlParameter.Direction = ParameterDirection.Output
        Else
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = Me.ConcurTimeStamp
        End If
        ' Both command texts assign @ReturnId: an insert sets it from SCOPE_IDENTITY, and an
        ' update sets it from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate Record"

    ''' <summary>
    ''' Only empty or Nothing values are caught here. Because the setters trim, text made only of
    ''' spaces has already become "" and fails as well.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(FreightChargeTypeCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FreightChargeTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(FreightChargeTypeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FreightChargeTypeDescription, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code; the Id "&lt;&gt;" condition leaves out this record
    ''' itself. For example, when saving key 7 with code "X" while key 9 also has "X", the count is
    ''' 1 and an error is added. A new record has ID 0, so it is compared with every stored row.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreightChargeTypeCode("=") = FreightChargeTypeCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FreightChargeTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The concurrency check runs on every local save, and any failure is reported under the
        ' ConcurTimeStamp field.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
#End Region 'Validate Record

#Region "IS Timestamp Current"


    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is non-empty, so the early True never happens. The base check
    ''' receives the key OldId and the timestamp the object currently holds.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region

#Region "Base Delete and ReActive Functions"

#Region "Delete Record"
    ''' <summary>
    ''' Delete The Record
    ''' </summary>
    ''' <param name="value">Id of the record to be deleted</param>
    ''' <param name="ignoreWarnings">if False (default) then a warning message will be shown.</param>
    ''' <returns>method Result - calling procedure must check value of .Result</returns>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object,
     ByVal broadCastEvents As Boolean,
     ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals on a boxed value is type-specific, so only an Integer 0 is caught here; a Long 0
        ' or the string "0" passes on to the open. A Nothing value throws NullReferenceException
        ' at this line.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where FreightChargeTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            ' On the data-provider client types, the provider performs the delete and receives the
            ' current EnforceDelete value. A provider failure is reported as Exception.
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider, ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Exception
                End If
                Return result
            Case Else
                Try
                    Dim dr As IMethodResult

                    ' The record is opened first so that DeletedDate below reflects the stored
                    ' row.
                    dr = OpenRecord(value)

                    ' A record whose DeletedDate is before the server's current date, for example
                    ' yesterday, counts as already deleted. Unless EnforceDelete is set, the
                    ' method returns Success without changing anything. The plain And evaluates
                    ' both of its operands.
                    If dr.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If
                    'ensure that the record has been opened successfully
                    If dr.Result <> MethodResultStatus.Success Then
                        Return dr
                    End If

                    ' Warnings are ignored at this step, because the check is called with True.
                    dr = DeleteRecordOK(value, True)
                    'ensure that record can be deleted
                    If dr.Result <> MethodResultStatus.Success Then
                        Return dr
                    End If

                    'delete any Child Records
                    dr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If dr.Result <> MethodResultStatus.Success Then
                        Return dr
                    End If

                    'finally delete this record
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The delete command is built from a cleared filter on the key alone. The
                    ' count it returns is not checked, so the method reports Success even if no
                    ' row matched.
                    Using deleteCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using
                    'mark this record as deleted
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        'Check the error number. 547 means foreign key constraint error
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Anything other than the constraint error is wrapped with its message and the
                    ' exception itself.
                    Return New MethodResult("Error Deleting 'Freight Charge Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
#End Region

#Region "Delete Record OK"

    ''' <summary>
    ''' Dummy Function to allow checks to be made to ensure the record can be deleted before user is asked for confirmation
    ''' </summary>
    ''' <param name="value">Id of the record to be deleted</param>
    ''' <param name="ignoreWarnings">if False (default) then a warning message will be shown.</param>
    ''' <returns>method Result - calling procedure must check value of .Result</returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed. On the local path the result is returned as it is if it holds an error
        ' message, or a warning while warnings are not ignored. Otherwise it becomes Success, or a
        ' new Success result when ignoreWarnings is True.
        Dim DeleteRecordOKResult As New MethodResult(MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider, ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Dim result As New MethodResult(MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim ClassNameAsWords As String = Me.ClassNameAsWords
                If Len(DeleteRecordOKResult.ErrorMessage) > 0 Then
                    Return DeleteRecordOKResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                Else
                    If Len(DeleteRecordOKResult.WarningMessage) > 0 Then
                        Return DeleteRecordOKResult
                    Else
                        DeleteRecordOKResult.Result = MethodResultStatus.Success
                        Return DeleteRecordOKResult
                    End If
                End If
        End Select
    End Function
#End Region

#Region "Delete Records By Id"
    ''' <summary>
    ''' Delete Records
    ''' </summary>
    ''' <param name="ids">Array of Ids of the record to be deleted</param>
    ''' <param name="broadCastEvents">Whether to broadcast record deletes</param>
    ''' <param name="ignoreWarnings">Whether to ignore warnings like "You cannot delete this record, referred to elsewhere"</param>
    ''' <param name="allowEnforcedDelete">Whether to allow enforced delete if ImplementsDeletedDate property is True and EnforceDelete is True</param>
    ''' <returns>method Result - calling procedure must check value of .Result</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper gets a new instance built from mSysArgs alone, without mDbTransaction, and
        ' passes the flags through unchanged.
        Return DeleteRecordsByIds(New FreightChargeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter is not cleared, so the delete carries the DeletedDate condition that the
        ' FilterArguments constructor adds.
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

#End Region

#Region "Delete Related Children"

    ''' <summary>
    ''' Routine to delete any OWNED child records of this FreightChargeType
    ''' </summary>
    ''' <param name="value">Id of the record whose children are to be deleted.</param>
    ''' <param name="broadCastEvents">Whether to broadcast record deletes</param>
    ''' <param name="ignoreWarnings">Whether to ignore warnings like "You cannot delete this record, referred to elsewhere"</param>
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                ByVal broadCastEvents As Boolean,
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' Freight charge types have no owned child records here, so the result is always
            ' Success.
            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Freight Charge Type", ex)

        End Try
    End Function
#End Region

    ''' <summary>
    ''' Only an enforced delete clears the filter. Otherwise the filter keeps the conditions the
    ''' constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterargs As New FilterArguments
        If EnforceDelete Then
            filterargs.ClearFilterParameters()
        End If
        Return filterargs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance opens and saves the record, so this object's own loaded row and
        ' flags are left as they are. A failure to open or to save throws
        ' InvalidOperationException with the method's error message.
        Dim MyClassObj As New FreightChargeType(mSysArgs, mDbTransaction)
        Dim mResult As IMethodResult = MyClassObj.OpenRecord(value)
        If mResult.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(mResult.ErrorMessage)
        End If
        ' The date passed to the children is one minute before the parent's deletion; for example,
        ' a deletion at 10:30 gives 10:29.
        Dim originalDeletedDate As DateTime = MyClassObj.DeletedDate.AddMinutes(-1)
        ' Setting the empty date also sets RecordIsDeleted to False through the DeletedDate
        ' setter.
        MyClassObj.DeletedDate = Constants.EmptyDateValue
        mResult = MyClassObj.SaveRecord
        If mResult.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(mResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' This type has no child records to reactivate, so the method does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Get Data - public queries - IQueryable, List Of, DataReader"

    ''' <summary>
    ''' single item iqueryable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Function FreightChargeTypes() As IQueryable(Of FreightChargeType)
        ' The new FilterArguments carries its default DeletedDate condition.
        Return FreightChargeTypes(New FilterArguments())
    End Function


    ''' <summary>
    ''' single item iqueryable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Private Function FreightChargeTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightChargeType)
        ' Runs OpenRecordSelect with the filter and loads each result row into its own instance
        ' that shares the system arguments and transaction. The array is returned through
        ' AsQueryable, so later LINQ operators run in memory over the loaded objects, not as SQL.
        Dim items As New List(Of FreightChargeType)
        Dim datTable As DataTable
        Dim baseSql As String
        Dim orderBySql As String = ""

        baseSql = FieldNames.OpenRecordSelect
        orderBySql = String.Empty
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        Dim row As DataRow
        Dim item As FreightChargeType
        For Each row In datTable.Rows
            item = New FreightChargeType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        Return items.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' single item dataTable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' single item datatable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        'If you are using any aggregate functions e.g. COUNT etc in the SQL you might need  Me.Fetch("", "Items")
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider _
         OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClientWithDataProvider Then
            ' On the data-provider client types the provider builds the table, and LIST_SQL is not
            ' used.
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Else
            Dim datTable As DataTable
            Dim baseSql As String
            Dim orderBySql As String
            Dim groupBySql As String

            ' VB string comparison treats Nothing as "", so a Nothing OptionalStringArgument also
            ' selects the default list. Any other value throws NotImplementedException.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    baseSql = LIST_SQL
                    orderBySql = LIST_SQL_ORDER_BY
                    groupBySql = ""
                Case Else
                    Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select

            ' The WHERE clause comes from the filter's conditions and is passed separately from
            ' the base SQL, the ORDER BY and the GROUP BY.
            Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
            Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, whereSql, orderBySql, groupBySql)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
            End Using

            Return datTable
        End If
    End Function

#Region "Populate Lists"
    ''' <summary>
    ''' populate combo where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' populate combo fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim baseSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The combo has two columns, aliased ID and Description, sorted by description in
                ' ascending order.
                baseSql = "SELECT  [dbo].[FreightChargeType].FreightChargeTypeId As [ID], [dbo].[FreightChargeType].FreightChargeTypeDescription AS [Description] FROM [dbo].[FreightChargeType]"
                'if fkeys then can limit the number of records returned, eg assign sites within city or area.
                orderBySql = " ORDER BY [dbo].[FreightChargeType].FreightChargeTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the query from these SQL parts.
        Return FetchListForComboControl(filterArgs, baseSql, whereSql, orderBySql, groupBySql)
    End Function

    'Sample Populate combo - datatable passed to the test routine can be used to check for unique row 
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The code is the uniqueness key. GetMappedFieldNames translates the column names before
        ' Data.IsRecordUniqueInDataTable compares the row against the table.
        Dim SqlFieldNames() As String = {FieldNames.FreightChargeTypeCode}
        SqlFieldNames = GetMappedFieldNames(SqlFieldNames)
        'return true if the row values are unique, false otherwise
        Return Data.IsRecordUniqueInDataTable(datTable, row, SqlFieldNames)
    End Function

    'Sample Populate Enumerator Object List
    ''' <summary>
    ''' fetch routine which populates a standard visual basic collection object using an arbitrary filter
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' No ORDER BY is used by default, so the database decides the row order.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    'Sample Populate Enumerator Object List
    ''' <summary>
    ''' fetch routine which populates a standard visual basic collection object using an arbitrary filter
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, which carries the constructor's
        ' DeletedDate condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlFields As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns five aliased columns; CreatedDateTime is not among them.
                sqlFields = "SELECT [dbo].[FreightChargeType].FreightChargeTypeId AS [ID], [dbo].[FreightChargeType].FreightChargeTypeCode AS [Code], [dbo].[FreightChargeType].FreightChargeTypeDescription AS [Description], [dbo].[FreightChargeType].DeletedDate AS [Deleted Date], [dbo].[FreightChargeType].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[FreightChargeType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlFields, whereSql, orderBySql, groupBySql)
    End Function
#End Region 'Populate Lists

#End Region 'Get Data - public queries - IQueryable, List Of, DataReader

#Region "Sample Dataset Fetch"

    'Sample dataset fetch - code in the built-in SQL or do in datamapper file
    ''' <summary>
    ''' Fetch a DataSet where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' On the local path no fetch names are defined, so every call throws
        ' NotImplementedException. Only the data-provider client types can return a DataSet.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider _
             , ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function
#End Region 'A dataset fetch

#Region "PerformGenericOperation"

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider _
             , ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                ' The provider receives the method name and data unchanged and fills errmsg by
                ' reference.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' GetType returns the runtime type, so the message names the actual class
                        ' of the instance, including any subclass.
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClientWithDataProvider _
             , ISystemArguments.ClientTypeIndex.WebClientWithDataProvider
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function


#End Region 'A GenericOperation

#Region "List - passing a dataobject fetch - List Of"

    ''' <summary>
    ''' single item iqueryable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Public Function ListAsFreightChargeTypes() As List(Of FreightChargeType)
        ' Passes Nothing as the filter, unlike FreightChargeTypes(), which passes a new
        ' FilterArguments with its default DeletedDate condition.
        Return ListAsFreightChargeTypes(Nothing)
    End Function

    ''' <summary>
    ''' single item iqueryable fetch where the profile of the query is stored in the datamapper file
    ''' </summary>
    Private Function ListAsFreightChargeTypes(ByVal filterArgs As IFilterArguments) As List(Of FreightChargeType)
        ' Loads rows the same way as FreightChargeTypes, but returns the List itself instead of an
        ' in-memory IQueryable.
        Dim items As New List(Of FreightChargeType)
        Dim datTable As DataTable
        Dim baseSql As String
        Dim orderBySql As String = ""

        baseSql = FieldNames.OpenRecordSelect
        orderBySql = String.Empty
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, baseSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        Dim row As DataRow
        Dim item As FreightChargeType
        For Each row In datTable.Rows
            item = New FreightChargeType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        Return items
    End Function

    ''' <summary>
    ''' fetch records for a list of specified properties
    ''' </summary>
    Public Function ListAsFreightChargeTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FreightChargeType)
        Dim items As New List(Of FreightChargeType)

        ' The result of FetchListWithProperties is cast to DataTable, so any other return type
        ' throws InvalidCastException. Each row is then loaded into its own instance.
        Dim datTable As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim item As FreightChargeType
        For Each row As DataRow In datTable.Rows
            item = New FreightChargeType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next
        Return items
    End Function

#End Region 'IQueryable and List Of

#Region "IQueryable, DataTable, ListOf - by DeletedDate"

    ''' <summary>
    ''' Keeps records whose DeletedDate is on or after value. For example, 1 March returns records
    ''' deleted on 1 March or later. The filter is not cleared, so the constructor's default
    ''' DeletedDate condition is kept as well; the four helpers below build their filters the same
    ''' way.
    ''' </summary>
    Public Function FreightChargeTypesByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of FreightChargeType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FreightChargeTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsFreightChargeTypesByDeletedDate(ByVal value As DateTime) As List(Of FreightChargeType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsFreightChargeTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Constructors"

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
    ''' Fields that are specified within the constructor
    ''' Could Alternativly be specified within the new object.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' ClassNameAsWords feeds messages such as the one in DeleteRecord, and UsesDeletedDate
        ' marks this class as one that records deletion in DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = FreightChargeType.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Additional Properties"

    ''' <summary>
    ''' Returns the full select with all fields for this object based on PrimaryKeyFieldName.  
    ''' Used to speed up the openRecord 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This can be overridden to include joins where applicable</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        ' The same select is used by the list loaders and FreightChargeTypes.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Returns a dictionary representing the values in a record
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row first if none exists, then copies the dictionary into it. The
            ' object's state is then derived from the new values: for example, key 12 gives OldId
            ' 12 and not new, so the next SaveRecord updates row 12, while key 0 makes it an
            ' insert. A DBNull key makes CInt throw InvalidCastException.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.FreightChargeTypeId)) = 0
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region "DataTableInit"
    ''' <summary>
    ''' Defines the row schema. New rows get key 0, empty strings, EmptyDateValue for DeletedDate
    ''' and DBNull for CreatedDateTime and ConcurTimeStamp. The ID getter, the insert/update choice
    ''' in RecordData and ConcurTimeStamp's Nothing result all depend on these defaults.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dataColumn As DataColumn
            dataColumn = New DataColumn(FieldNames.FreightChargeTypeId, GetType(Integer))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(FieldNames.FreightChargeTypeCode, GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(FieldNames.FreightChargeTypeDescription, GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)
        End With

    End Sub
#End Region 'DataTableInit

    ''' <summary>
    ''' Each member has an explicit value, so reordering the members does not change which integer
    ''' each name stands for.
    ''' </summary>
    Public Enum FreightChargeTypeIndex
        Undefined = 0
        NotApplicable = -1
        Normal = 1
        ReturntoGrower = 2
        StorageOnly = 3
    End Enum

End Class
