' Maps one row of the [dbo].[ReasonForLoss] table, a code and a description tied to a loss type,
' onto a BaseBusinessClass object whose state lives in the inherited mDataRow. Properties read and
' write that row. AddNew and mDataTableInit supply its defaults, and OpenRecord, the list methods
' and the delete helpers each build a nested FilterArguments to pick rows by column. SaveRecord
' validates in memory and against the database, runs an INSERT, or an UPDATE guarded by
' ConcurTimeStamp, and copies the new key and timestamp back into the row. When
' mSysArgs.ClientType is XmlWebService or TCPClient, most save, delete and list paths hand the
' work to DalvaVanProvider instead.
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization

Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports RadConstants = Torvovia.Interfaces.Constants

Imports DorleZa.Interfaces.Extensions

''' <summary>
''' Business object for one reason-for-loss row; every property reads or writes mDataRow, so a row
''' must exist, from AddNew, OpenRecord or the RecordData setter, before any property is touched.
''' </summary>
<DataContract()>
Public Class ReasonForLoss
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column used as the display member; it holds the same text as
    ''' FieldNames.ReasonForLossDescription, and the description property indexes the row through
    ''' this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "ReasonForLossDescription"
    Public Const ClassNameToText = "Reason For Loss"
    ''' <summary>
    ''' Bracketed, schema-qualified name passed as the table key to every FilterArguments call and
    ''' to the RadPropertyKey attributes, so filters and attributes name the table the same way.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[ReasonForLoss]"

    ''' <summary>
    ''' Cached related object behind the LossType property, kept between reads so the loss type is
    ''' reopened only when LossTypeId changes.
    ''' </summary>
    Private _lossType As LossType
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Column list for ListAsDataTable; the aliases contain spaces, so callers of that table read
    ''' columns such as [Reason For Loss Code] rather than the raw column names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReasonForLossID, ReasonForLossCode As [Reason For Loss Code], ReasonForLossDescription As [Reason For Loss Description] FROM [dbo].[ReasonForLoss]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReasonForLossDescription"

#Region "Filter Arguments Class"
    ''' <summary>
    ''' Typed filter builder; each property stores or reads one column condition in the base filter
    ''' list, keyed by TABLE_NAME and the column name, and Data.CreateWhereFromArrayList later turns
    ''' that list into SQL.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional index picks the comparison operator, so .Id("&lt;&gt;") = 7 stores a "not
        ''' equal to 7" condition while .Id = 7 stores an equality; the getter ignores the operator
        ''' and returns 0 when no Id filter is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReasonForLossCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReasonForLossCode, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ReasonForLossCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ReasonForLossDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReasonForLossDescription, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ReasonForLossDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A getter with no DeletedDate filter set returns Date.MinValue; the ByDeletedDate list
        ''' helpers set this property with "&gt;=" to keep rows deleted on or after a given date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from/to pair on DeletedDate through the base SetDateRange rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Timestamp filter, used by IsTimeStampCurrent together with Id to test whether the stored
        ''' row still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property LossTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LossTypeId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.LossTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new filter starts with the base default DeletedDate parameter; code that wants a
        ''' different starting set calls ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region

#Region "Field Names Class"
    ''' <summary>
    ''' Column-name constants; Id and ReasonForLossId hold the same column name, so both keys
    ''' address one column of mDataRow.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "ReasonForLossID"
        Public Const ReasonForLossId = "ReasonForLossID"
        Public Const ReasonForLossCode = "ReasonForLossCode"
        Public Const ReasonForLossDescription = "ReasonForLossDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const LossTypeId = "LossTypeID"

        ''' <summary>
        ''' Seven-column SELECT used when rows are loaded into objects; keep it in step with
        ''' ToArray, GetOpenRecordSelect and mDataTableInit, because each row from it is opened
        ''' through OpenRecordByDataRow.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT " & _
                                        " ReasonForLossID" & _
                                        ", ReasonForLossCode" & _
                                        ", ReasonForLossDescription" & _
                                        ", DeletedDate" & _
                                        ", CreatedDateTime" & _
                                        ", ConcurTimeStamp" & _
                                        ", LossTypeID" & _
                                        " FROM [dbo].[ReasonForLoss]"

        ''' <summary>
        ''' Lists the seven columns once each, with Id standing for the primary key; InitDataRow and
        ''' GetFieldNames rely on this set matching the columns built in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {Id _
                    , ReasonForLossCode _
                    , ReasonForLossDescription _
                    , DeletedDate _
                    , CreatedDateTime _
                    , ConcurTimeStamp _
                    , LossTypeId}
        End Function
    End Class
#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a member used in a filter expression into its column; the match is on the member's
    ''' exact name, so "ID" must be upper case, and any other member, the LossType object for one,
    ''' raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "ReasonForLossCode" : Return FieldNames.ReasonForLossCode
            Case "ReasonForLossDescription" : Return FieldNames.ReasonForLossDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "LossTypeId" : Return FieldNames.LossTypeId
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns False for this class; the flag is read by base or UI code.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Text form of the object is the trimmed code, the same value UniqueDescription returns.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from ReasonForLossCode alone, so two records with one code give the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim myString As New StringBuilder

            If myString.Length > 0 Then myString.Append(", ")
            myString.Append(ReasonForLossCode)

            Return myString.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by the user-facing key go through the code column, the same column that
    ''' ValidateRecordUsingDatabase keeps unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ReasonForLossCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    ''' <summary>
    ''' Bound list controls take the key column as their value and the description column
    ''' (DisplayMember) as the shown text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ReasonForLoss.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ReasonForLoss.TABLE_NAME
        End Get
    End Property

#Region "Property Definitions"

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as boxed Integer 0, the same value OpenRecord rejects and RecordData
    ''' treats as a new record; setting Nothing or DBNull stores DBNull.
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

    ''' <summary>
    ''' The attributes drive UI labels and validation; StringLength(10) caps the code in the UI,
    ''' while ValidateRecord itself only checks that it is present.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ReasonForLossCode)> _
    <DisplayName("Code")> _
    <Required(ErrorMessage:="Code is required")> _
    <StringLength(10)> _
    Public Property ReasonForLossCode() As String
        Get
            Return CType(mDataRow(FieldNames.ReasonForLossCode), String)
        End Get
        Set(ByVal value As String)
            ' VB Trim turns Nothing into an empty string, so clearing the code leaves "" in the
            ' row, which ValidateRecord then reports as missing.
            mDataRow(FieldNames.ReasonForLossCode) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ReasonForLossDescription)> _
    <DisplayName("Description")> _
    <Required(ErrorMessage:="Description is required")> _
    <StringLength(50)> _
    Public Property ReasonForLossDescription() As String
        Get
            Return CType(mDataRow(ReasonForLoss.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' Trims before storing; a description of only spaces becomes "" and fails
            ' ValidateRecord.
            mDataRow(ReasonForLoss.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            ' A Date set to Nothing arrives as Date.MinValue; it is swapped for
            ' RadConstants.EmptyDateValue, the stored marker for "not deleted", and
            ' RecordIsDeleted is set from whether the final value differs from that marker.
            If value = Nothing Then
                value = RadConstants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> RadConstants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row built without AddNew holds
            ' DBNull here and the getter returns Nothing (Date.MinValue) for it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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

    ''' <summary>
    ''' RadListFilter and the DDLLossTypes hint tie this key to a loss-type drop-down; the row
    ''' default is -1, which ValidateRecord rejects just like 0.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.LossTypeId)> _
    <DisplayName("Loss Type")> _
    <Required(ErrorMessage:="Loss Type is required")> _
    <UIHint("DDLLossTypes")> _
    <RadListFilter(True, 0)> _
    Public Property LossTypeId() As Integer
        Get
            Return CType(mDataRow(FieldNames.LossTypeId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.LossTypeId) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily builds one LossType sharing this object's arguments and transaction, and reopens it
    ''' only when its ID differs from LossTypeId; for example, with LossTypeId 4 and a cached ID of
    ''' 3, OpenRecord(4) runs, while the -1 default gives a blank AddNew record.
    ''' </summary>
    Public ReadOnly Property LossType() As LossType
        Get
            If (_lossType Is Nothing) Then
                _lossType = New LossType(mSysArgs, mDbTransaction)
                _lossType.AddNew()
            End If
            With _lossType
                If CInt(.ID) <> LossTypeId Then
                    If LossTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(LossTypeId)
                        If result.Result <> MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing so the next read starts over;
                            ' .ClassNameAsWords still works in the message because the With block
                            ' holds the object it evaluated at its start.
                            _lossType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _lossType
        End Get
    End Property

#End Region

#Region "Non-Static Methods"

    ''' <summary>
    ''' Starts a new unsaved record: the fresh row takes the column defaults from mDataTableInit
    ''' (LossTypeId -1, empty strings), CreatedDateTime gets the local clock, and OldId 0 means no
    ''' stored row is being replaced.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Only held in memory; the INSERT built by CreateInsertDbCommand does not write
        ' CreatedDateTime, so the stored value comes from the database side.
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        mDataRow(FieldNames.DeletedDate) = RadConstants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: with the key and OldId set to 0 and mbIsNew
    ''' set, the next SaveRecord runs an INSERT with the current field values.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is answered False without a query; any other value is filtered on ReasonForLossID
    ''' with equality.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()

            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Takes a blank row from a throwaway ReasonForLoss's table so the base overload receives this
    ''' class's columns and defaults for the fields listed by FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim datRow As DataRow = New ReasonForLoss(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, datRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks the key up by code through the base generic helper and returns it as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt of Nothing is 0, so a missing value fails here with a message instead of querying;
    ''' DBNull or text that is not a number makes CInt throw.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()

            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code with an equality filter; codes are stored trimmed, so the argument should be
    ''' trimmed as well to match.
    ''' </summary>
    Public Function OpenRecordByReasonForLossCode(ByVal reasonForLossCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .ReasonForLossCode = reasonForLossCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Function RecordExistsForReasonForLossCode(ByVal reasonForLossCode As String) As Boolean

        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .ReasonForLossCode = reasonForLossCode
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Order: pick Insert or Update for audit and broadcast, delegate for remote clients, validate,
    ''' skip the database when nothing changed, execute, then copy the key and timestamp back before
    ''' AcceptChanges.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim zalberex As zalbeRexAction

        If mbIsNew Then zalberex = zalbeRexAction.Insert Else zalberex = zalbeRexAction.Update
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                result = New MethodResult
                ' Remote clients send the whole object to the provider; the provider fills
                ' result.ErrorMessage on failure, and the broadcast happens only on success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalberex, ID)
                    result.Result = MethodResultStatus.Successful
                Else
                    result.Result = MethodResultStatus.SystemError
                End If
                Return result
        End Select
        ReOpenRequired = False

        ' In-memory checks run first and database checks add to the same list, so the caller gets
        ' every error in one MethodResult.
        Dim valErrors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(valErrors)

        If valErrors.Count > 0 Then
            Return New MethodResult(valErrors)
        ElseIf Not HasChanges Then
            Return New MethodResult(MethodResultStatus.Successful)
        End If

        Try

            'Try and save the data
            Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The UPDATE matches on both key and ConcurTimeStamp, so zero affected rows means the
            ' stored row changed or vanished since loading; ReOpenRequired is set and a Warning is
            ' returned with mDataRow left unaccepted.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.Warning)
            End If

            ' Only inserts read ReturnId, which the INSERT batch fills from SCOPE_IDENTITY(); the
            ' timestamp output is read for both inserts and updates so the next update compares
            ' against the new value.
            If mbIsNew = True Then mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

            SaveRecordAudit(zalberex)
            ' AcceptChanges comes after the key and timestamp writes, so those writes are not
            ' themselves counted as pending changes.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(zalberex, Me.ID)
            ' OldId now holds the stored key, which CreateUpdateDbCommand uses as @WhereId and
            ' IsTimeStampCurrent uses for its check.
            OldId = ID

            mbIsNew = False

            result.Result = MethodResultStatus.Successful
        Catch ex As System.Exception
            result = New MethodResult("Error Saving Reason For Loss", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' This method is called when doing a save as it will cause a cascade delete
    ''' of all the child records which haven't been checked and an add of all the
    ''' records which have been checked that aren't already present.
    ''' </summary>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Remote clients pass the whole checked and unchecked sets to the provider in one call,
        ' with any error text returned through result.ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = MethodResultStatus.Successful
                Else
                    result.Result = MethodResultStatus.SystemError
                End If
                Return result
        End Select

        Dim parentIdInteger As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments

        With filterArgs
            Dim c1 As Integer

            ' First add any checked values which are not there already
            For c1 = 0 To checkedValues.Length - 1
                Dim childId As Integer = CInt(checkedValues(c1))
                .ClearFilterParameters()
                If RecordExists(filterArgs) = False Then
                    AddNew()
                    Dim methRes As IMethodResult = SaveRecord(False)
                    If methRes.Result <> MethodResultStatus.Successful Then Return methRes
                End If
            Next

            ' Now delete any records not in the checkedValues array
            For c1 = 0 To unCheckedValues.Length - 1
                Dim childId As Integer = CInt(unCheckedValues(c1))
                .ClearFilterParameters()
                .Id = childId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim methRes As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methRes.Result <> MethodResultStatus.Successful Then Return methRes
                End If
            Next

        End With

        Return New MethodResult(MethodResultStatus.Successful)
    End Function

#End Region

#Region "Save Record Code"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Uses mbIsNew to choose INSERT or UPDATE but bIsInsert to set the timestamp parameter
    ''' direction; SaveRecord passes mbIsNew for both, so the two choices agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQLFields As New StringBuilder
        Dim sSQLValues As New StringBuilder

        sSQLFields.Append("INSERT INTO [dbo].[ReasonForLoss](")
        sSQLFields.Append(FieldNames.ReasonForLossCode)
        sSQLFields.Append(", " & FieldNames.ReasonForLossDescription)
        sSQLFields.Append(", " & FieldNames.DeletedDate)
        sSQLFields.Append(", " & FieldNames.LossTypeId)
        sSQLFields.Append(") VALUES(")

        sSQLValues.Append(" @" & FieldNames.ReasonForLossCode)
        sSQLValues.Append(", @" & FieldNames.ReasonForLossDescription)
        sSQLValues.Append(", @" & FieldNames.DeletedDate)
        sSQLValues.Append(", @" & FieldNames.LossTypeId)

        sSQLFields.Append(sSQLValues.ToString & "); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReasonForLoss] WHERE ReasonForLossID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQLFields.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE [dbo].[ReasonForLoss] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet)
        sSQL.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId" & ", @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReasonForLoss] WHERE " & FieldNames.Id & "=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' @WhereId is OldId, the key the record was loaded with, so the UPDATE targets the stored
        ' row even if the ID property was changed in memory.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.ReasonForLossCode, DbType.String, ReasonForLossCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ReasonForLossDescription, DbType.String, ReasonForLossDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.LossTypeId, DbType.Int32, LossTypeId)

        ' The cast assumes the database object produces SqlCommand objects; any other command type
        ' raises InvalidCastException here. Inserts use the parameter only for output, while
        ' updates send the loaded timestamp in and read the new one back.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
            If bIsInsert Then
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                .Value = ConcurTimeStamp
            End If
        End With

        ' ReturnId is an output in both cases; SaveRecord reads it only when mbIsNew is set.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Pure in-memory checks, returning an empty list when the record is acceptable; database rules
    ''' are added afterwards by ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ReasonForLossCode) Then errors.Add(New ValidateRecordResult(FieldNames.ReasonForLossCode, "Code must be specified."))
        If String.IsNullOrEmpty(Me.ReasonForLossDescription) Then errors.Add(New ValidateRecordResult(ReasonForLoss.DISPLAY_FIELDNAME, "Description must be specified."))
        ' 0 and the column default -1 are rejected here.
        If Me.LossTypeId = 0 OrElse Me.LossTypeId = -1 Then errors.Add(New ValidateRecordResult(FieldNames.LossTypeId, "Loss Type must be specified."))

        Return errors

    End Function

    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Counts other rows with the same code, excluding this ID with "&lt;&gt;", so a new record
    ''' with ID 0 collides with any stored row holding that code; the message warns that deleted
    ''' rows may be the conflict.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ReasonForLossCode = Me.ReasonForLossCode
            .Id("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.ReasonForLossCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        'Check if timestamp has changed
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The length guard lets the check pass when the timestamp column name is empty; here it is
    ''' "ConcurTimeStamp", so the check filters on OldId and the loaded timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function
#End Region

#Region "Delete Functionality"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 equals 0 here; a key passed as another numeric type or as text
        ' goes on to OpenRecord.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ReasonForLossID has not been specified.")

        Dim myMRet As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                myMRet = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMRet.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
                    myMRet.Result = MethodResultStatus.Successful
                Else
                    myMRet.Result = MethodResultStatus.SystemError
                End If
                Return myMRet
        End Select

        Try
            ' The record is opened into this instance first, so DeletedDate below is the stored
            ' value and the instance holds that row after the call.
            myMRet = OpenRecord(value)

            ' When the open succeeds, the stored DeletedDate is earlier than the server date and
            ' EnforceDelete is off, the call returns Successful without running the delete
            ' command, audit or broadcast.
            If myMRet.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(MethodResultStatus.Successful)
            End If

            If myMRet.Result <> MethodResultStatus.Successful Then Return myMRet

            ' The check is called with ignoreWarnings True whatever the caller passed, so only
            ' hard errors stop the delete at this step.
            myMRet = DeleteRecordOK(value, True)
            If myMRet.Result <> MethodResultStatus.Successful Then Return myMRet

            myMRet = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myMRet.Result <> MethodResultStatus.Successful Then Return myMRet

            'Code to delete the record
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            ' The command is built by the base from the Id filter, and RecordIsDeleted is set once
            ' it has run.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents = True Then Broadcast(zalbeRexAction.Delete, value)

            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As System.Exception
            ' SqlExceptions with this Number get the foreign-key constraint message, so a
            ' reason still referenced elsewhere gives a readable error instead of the raw
            ' text.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Reason For Loss' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' The local path ranks an error message first, then ignoreWarnings, then a warning message;
    ''' with none of these it turns the result into Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim myMRet As New MethodResult(MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                ' For remote clients the provider fills the error and warning text and its Boolean
                ' answer alone decides Successful or Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMRet.ErrorMessage, myMRet.WarningMessage, ignoreWarnings) Then
                    myMRet.Result = MethodResultStatus.Successful
                Else
                    myMRet.Result = MethodResultStatus.Failed
                End If
                Return myMRet
        End Select
        Dim className As String = ClassNameAsWords
        If Len(myMRet.ErrorMessage) > 0 Then
            Return myMRet
        ElseIf ignoreWarnings Then
            Return New MethodResult(MethodResultStatus.Successful)
        ElseIf Len(myMRet.WarningMessage) > 0 Then
            Return myMRet
        Else
            myMRet.Result = MethodResultStatus.Successful
            Return myMRet
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base helper gets a fresh ReasonForLoss made from mSysArgs only, so that instance
        ' does not share this object's transaction.
        Return DeleteRecordsByIds(New ReasonForLoss(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Passes a new filter carrying only the default deleted-date parameter added by its
        ' constructor, with no broadcast and warnings not ignored.
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so the result is always Successful.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Reason For Loss", ex)
        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs before the caller adds its own
    ''' conditions, so the filter no longer starts from the constructor's default deleted-date
    ''' parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim result As New FilterArguments()
        If EnforceDelete = True Then
            result.ClearFilterParameters()
        End If

        Return result
    End Function

    ''' <summary>
    ''' Deletes every row with the given LossTypeID through the base filter delete, honouring
    ''' EnforceDelete through GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByLossTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myFilterArguments As FilterArguments = GetDeleteFilterArguments()
        With myFilterArguments
            .LossTypeId = value
            Return DeleteRecordsByFilterArguments(myFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Uses a separate instance so this object's loaded row is left alone, and any failed open or
    ''' save is raised as ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim methRes As IMethodResult
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim obj As New ReasonForLoss(mSysArgs, Me.mDbTransaction)
        methRes = obj.OpenRecord(value)
        If methRes.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(methRes.ErrorMessage)
        ' The child cutoff is one minute before the stored deleted time; a record deleted at 10:30
        ' passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        obj.DeletedDate = RadConstants.EmptyDateValue
        methRes = obj.SaveRecord()
        If methRes.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(methRes.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
        Exit Sub
    End Sub

    ''' <summary>
    ''' No child records exist for this class, so reactivation stops at the parent row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region "Listing / FetchList Code"

    ''' <summary>
    ''' Loads every matching row as a full ReasonForLoss sharing this transaction; the result is an
    ''' in-memory array wrapped by AsQueryable, so later LINQ operators run in memory after all rows
    ''' are read.
    ''' </summary>
    Public Function ReasonForLosss() As IQueryable(Of ReasonForLoss)
        Return ReasonForLosss(New FilterArguments)
    End Function

    Private Function ReasonForLosss(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReasonForLoss)

        Dim datTable As DataTable
        Dim result As New List(Of ReasonForLoss)
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        ' The WHERE text starts empty and filterArgs is handed to Data.CreateCommand with it,
        ' along with the OpenRecordSelect column list.
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dtr As DataRow In datTable.Rows
            Dim itm As New ReasonForLoss(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(dtr)
            result.Add(itm)
        Next dtr

        Return result.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws, and remote
    ''' clients get their table from the provider before this check.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sqlSelectList As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelectList = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelectList, sSQLWhere, sqlOrderBy, sqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID, Code and Description sorted by code; the Id("&gt;") = -1 condition is added to
    ''' the caller's filter object and stays on it after the call.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sqlSelectList As String
        Dim sqlGroupBy As String
        Dim sqlOrderBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = " ORDER BY [dbo].[ReasonForLoss].ReasonForLossCode ASC"
                sqlSelectList = "SELECT " & _
                                " [dbo].[ReasonForLoss].ReasonForLossID As [ID]" & _
                                ", [dbo].[ReasonForLoss].ReasonForLossCode AS [Code]" & _
                                ", [dbo].[ReasonForLoss].ReasonForLossDescription AS [Description]" & _
                                " FROM " & _
                                "[dbo].[ReasonForLoss]"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelectList, sSQLWhere, sqlOrderBy, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Tests the code column for duplicates within an already fetched table, after
    ''' GetMappedFieldNames translates the column name to the one used in that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueIdFields() = New String() {FieldNames.ReasonForLossCode}

        uniqueIdFields = GetMappedFieldNames(uniqueIdFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueIdFields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' The INNER JOIN to LossType drops any reason whose LossTypeID has no LossType row; orderBySql
    ''' is passed through unchanged, and FetchList(filterArgs) passes an empty one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sqlSelectList As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelectList = "SELECT" & _
                                " [dbo].[ReasonForLoss].ReasonForLossID AS [ID]" & _
                                ", [dbo].[ReasonForLoss].ReasonForLossCode AS [Code]" & _
                                ", [dbo].[ReasonForLoss].ReasonForLossDescription AS [Description]" & _
                                ", [dbo].[ReasonForLoss].DeletedDate AS [Deleted Date]" & _
                                ", [dbo].[ReasonForLoss].ConcurTimeStamp AS [Concur Time Stamp]" & _
                                ", [dbo].[LossType].LossTypeID" & _
                                ", [dbo].[LossType].LossTypeDescription AS [Loss Type]" & _
                                " FROM [dbo].[ReasonForLoss] " & _
                                " INNER JOIN dbo.[LossType]" & _
                                " ON [dbo].[ReasonForLoss].[LossTypeID] = dbo.[LossType].[LossTypeID]"
                sqlGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelectList, sSQLWhere, orderBySql, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws; remote clients pass the request to
    ''' the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally every method name fails, setting errmsg and returning False; remote clients forward
    ''' the call and its data to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name : Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.TCPClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name : Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so which rows come back depends on how Data.CreateCommand
    ''' handles a missing filter.
    ''' </summary>
    Public Function ListAsReasonForLosss() As List(Of ReasonForLoss)
        Return ListAsReasonForLosss(Nothing)
    End Function

    Private Function ListAsReasonForLosss(ByVal filterArgs As IFilterArguments) As List(Of ReasonForLoss)

        Dim datTable As DataTable
        Dim result As New List(Of ReasonForLoss)
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dtr As DataRow In datTable.Rows
            Dim itm As New ReasonForLoss(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(dtr)
            result.Add(itm)
        Next dtr

        Return result

    End Function

    ''' <summary>
    ''' Keeps rows deleted on or after value; the ByLossTypeId helpers below add an exact LossTypeID
    ''' match to the same condition.
    ''' </summary>
    Public Function ReasonForLosssByDeletedDate(ByVal value As Date) As IQueryable(Of ReasonForLoss)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ReasonForLosss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReasonForLosssByDeletedDate(ByVal value As Date) As List(Of ReasonForLoss)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsReasonForLosss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ReasonForLosssByLossTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ReasonForLoss)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LossTypeId = value
        Return ReasonForLosss(filterArgs)
    End Function

    Public Function ListAsDataTableByLossTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LossTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReasonForLosssByLossTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ReasonForLoss)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LossTypeId = value
        Return ListAsReasonForLosss(filterArgs)
    End Function

    Public Function FetchListForComboControlByLossTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LossTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByLossTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LossTypeId = value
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
    ''' Runs base setup first, then sets the words used in messages such as the LossType open error
    ''' and switches on deleted-date handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Must list the same columns as FieldNames.OpenRecordSelect, since both feed rows shaped like
    ''' mDataTable.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & _
                          " ReasonForLossID" & _
                          ", ReasonForLossCode" & _
                          ", ReasonForLossDescription" & _
                          ", DeletedDate" & _
                          ", CreatedDateTime" & _
                          ", ConcurTimeStamp" & _
                          ", LossTypeID" & _
                          " FROM [dbo].[ReasonForLoss]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            ' Creates a row when none exists yet, then overwrites it from the dictionary; a key of
            ' 0 marks the record as new, and RecordIsDeleted follows the deleted-date marker just
            ' as in the DeletedDate setter.
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is taken from the incoming key, so a later update targets the row the data
            ' came from.
            Me.OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0

            Me.RecordIsDeleted = DeletedDate <> RadConstants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defaults matter: LossTypeId -1 means "no loss type" to ValidateRecord and the LossType
    ''' property, DeletedDate uses the not-deleted marker, and CreatedDateTime has no default, which
    ''' is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.ReasonForLossId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ReasonForLossCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.ReasonForLossDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = RadConstants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.LossTypeId, GetType(Integer)) With {.DefaultValue = -1})
        End With

    End Sub

End Class
