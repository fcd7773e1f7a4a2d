' Maps a table of labour piece rate type codes onto a business object whose state is one DataRow,
' which typed properties read and write. Each read or write picks a route from the client type in
' the system arguments. The two FCServer client types hand the whole call to DalvaVanProvider.
' Every other client type builds SQL here and runs it through the Torvovia Core data helpers. The
' nested FilterArguments class holds the conditions used by opening, counting, existence checks,
' deletes and list queries, and a save needs OldId, mbIsNew and ConcurTimeStamp to match the
' stored row, so a record must be opened, added or cloned before it is saved.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Interfaces

''' <summary>
''' Inherits BaseBusinessClass, whose protected members mDataRow, mDb, mSysArgs and mDbTransaction
''' hold the state every method here reads and writes.
''' </summary>
<DataContract()> Public Class LabourPieceRateType
    Inherits BaseBusinessClass

#Region " Class Definitions "

#Region " FieldNames "

    ''' <summary>
    ''' Column-name constants serve as DataRow keys, SQL parameter names and filter keys. Id and
    ''' LabourPieceRateTypeId hold the same text, so either one reaches the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LabourPieceRateTypeId"
        Public Const LabourPieceRateTypeId As String = "LabourPieceRateTypeId"
        Public Const LabourPieceRateTypeCode As String = "LabourPieceRateTypeCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' Full-column select returned by GetOpenRecordSelect. Its column list matches ToArray and
        ''' the columns built in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LabourPieceRateTypeId, LabourPieceRateTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourPieceRateType]"

        ''' <summary>
        ''' Returns the five column names in table order. InitDataRow and GetFieldNames both rely on
        ''' this set, so a new column must be added here as well as in mDataTableInit, the select
        ''' strings and the insert and update SQL.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {LabourPieceRateType.FieldNames.LabourPieceRateTypeId,
                                 LabourPieceRateType.FieldNames.LabourPieceRateTypeCode,
                                 LabourPieceRateType.FieldNames.DeletedDate,
                                 LabourPieceRateType.FieldNames.CreatedDateTime,
                                 LabourPieceRateType.FieldNames.ConcurTimeStamp}
        End Function
    End Class


#End Region


#Region " Filter Arguments "

    ''' <summary>
    ''' Filter builder for this table. Each property setter records a condition on TABLE_NAME under
    ''' its column name, using the optional argument as the comparison operator, which defaults to
    ''' equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' A new instance starts with the base class's default DeletedDate parameter already added.
        ''' Callers that want only their own conditions call ClearFilterParameters before setting
        ''' them.
        ''' </summary>
        Public Sub New()

            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, LabourPieceRateType.FieldNames.DeletedDate)

        End Sub

        ''' <summary>
        ''' Setting Id("&lt;&gt;") = 7 adds a not-equal condition on the key column. The getter
        ''' passes 0 as the value to return when no Id condition has been set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.LabourPieceRateTypeId, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabourPieceRateTypeId, 0)
            End Get
        End Property

        ''' <summary>
        ''' The getter falls back to an empty string when no code condition exists. An operator
        ''' other than "=" can be passed the same way as for Id.
        ''' </summary>
        Public Property LabourPieceRateTypeCode(Optional arithOperator As String = "=") As String
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.LabourPieceRateTypeCode, DbType.String, value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabourPieceRateTypeCode, "")
            End Get
        End Property


        ''' <summary>
        ''' The getter falls back to DateTime.MinValue when unset. The ByDeletedDate methods further
        ''' down set this condition with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Set(value As DateTime)
                MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Adds a single condition spanning fromDate to toDate on DeletedDate, instead of the
        ''' one-sided comparison that the property setter makes.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime,
                                       ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Same pattern as DeletedDate, on the creation timestamp column, with DateTime.MinValue as
        ''' the unset value.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Set(value As DateTime)
                MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Range form for CreatedDateTime, built by the same base SetDateRange call.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime,
                                           ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' IsTimeStampCurrent uses this to match the stored row version. The getter returns Nothing
        ''' when unset.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
        End Property


    End Class

#End Region


    ''' <summary>
    ''' The numeric values are fixed: Undefined is 0, Na is -1, and the named units run from 1 to 3.
    ''' Any stored or compared integer depends on these exact numbers.
    ''' </summary>
    Public Enum LabourPieceRateTypeIndex
        Undefined = 0
        Na = -1
        Kg = 1
        Count = 2
        Pack = 3
    End Enum

#End Region

    ''' <summary>
    ''' The parameterless constructor leaves all setup to the base class. The overloads below only
    ''' pass their arguments to the matching base constructors.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first. It then sets the readable class name used in DeleteRecord
    ''' messages and flags that this table carries a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' DISPLAY_FIELDNAME is the code column. It is also the exact name of the code property, which
    ''' lets GetPropertysFieldName use it as a case label.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.LabourPieceRateTypeCode
    Public Const ClassNameToText As String = "Labour Piece Rate Type"
    ''' <summary>
    ''' Maps a member used in a filter expression to its column. The ID property maps to the key
    ''' column, and the code, DeletedDate, CreatedDateTime and ConcurTimeStamp properties map to
    ''' their own columns. Any other member name throws NotSupportedException, so a new property
    ''' used in filters needs a case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.LabourPieceRateTypeId
            Case DISPLAY_FIELDNAME
                Return FieldNames.LabourPieceRateTypeCode
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' TABLE_NAME is the key under which every FilterArguments condition is stored, and it is what
    ''' the TableName property returns.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LabourPieceRateType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This is the text to display if the record was edited by another user.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The alias gives the code column a readable heading in ListAsDataTable results. The key
    ''' column keeps its own name so callers can still find it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LabourPieceRateTypeId, LabourPieceRateTypeCode As [Labour Piece Rate Type Code] " &
                               "FROM [dbo].[LabourPieceRateType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourPieceRateTypeCode"

    ''' <summary>
    ''' Lets base-class code obtain a filter object of this type. The filter arrives with the
    ''' constructor's default DeletedDate parameter already set.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        Return New FilterArguments

    End Function

#Region " Properties "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False

        End Get
    End Property


    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the code alone. The builder is still empty when the separator check runs, so no
    ''' comma is added and the result is just LabourPieceRateTypeCode. ToString returns the same
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim value As New System.Text.StringBuilder
            If value.Length > 0 Then
                value.Append(", ")
            End If
            value.Append(Me.LabourPieceRateTypeCode)

            Return value.ToString

        End Get
    End Property


    ''' <summary>The value of the FindMember property is used when performing a FIND operation.  If a value is specified then the user will be invited
    ''' to specify the value to locate.  This property is overridden for each business class so that the most appropriate field is shown
    ''' to the User; e.g. For Products, the Users are most likely to recognise a product by its name rather than code.  If this is left at
    ''' the default (of an empty string) then the programmer must call the Find() overload method which specifies the field which is to be searched.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.LabourPieceRateTypeCode
        End Get
    End Property

    ''' <summary>
    ''' The key column is both the primary key and the combo value member. The code column is both
    ''' the display member and the find member.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.LabourPieceRateTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.LabourPieceRateTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return LabourPieceRateType.FieldNames.LabourPieceRateTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Reads 0 instead of DBNull when the key is unset; OpenRecord and DeleteRecord treat 0 as not
    ''' specified. Writing Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.LabourPieceRateTypeId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.LabourPieceRateTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.LabourPieceRateTypeId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.LabourPieceRateTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the code column through DISPLAY_FIELDNAME. The setter trims, so " KG " is
    ''' stored and saved as "KG". The ten-character limit and the required rule come from the
    ''' attributes, while ValidateRecord applies its own empty check.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.LabourPieceRateTypeCode),
    StringLength(10), Required(ErrorMessage:="Code is required")>
    Public Property LabourPieceRateTypeCode() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Set or get the DeletedDate
    ''' </summary>
    ''' <value>DeletedDate as a DateTime</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws if the column holds DBNull. AddNew and the mDataTableInit default both
            ' give the column EmptyDateValue, so a row created by this class holds a date.
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))

        End Get
        Set(ByVal Value As Date)
            ' DateTime.MinValue is stored as EmptyDateValue, and RecordIsDeleted is true only for
            ' a date other than EmptyDateValue. Assigning either MinValue or EmptyDateValue
            ' therefore marks the record active.
            If Value = DateTime.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue

            End If
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value

        End Set
    End Property

    ''' <summary>
    ''' Set or get the CreatedDateTime
    ''' </summary>
    ''' <value>CreatedDateTime as a DateTime</value>
    ''' <remarks>
    ''' </remarks>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' This column has no default in mDataTableInit, so it can hold DBNull, and
            ' DateTime.MinValue is returned in that case. The property is read-only; AddNew is
            ' what fills it with the current local time.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            End If
            Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))

        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. The value held here is sent as the concurrency check on the
            ' next update, and SaveRecord replaces it with the value the database returns.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region

#Region " Generic BaseBusinessClass Functions "

#Region " AddNew "

    ''' <summary>
    ''' Prepares the object for inserting.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub AddNew()
        ' Makes the next save an insert: mbIsNew is set and OldId cleared. A fresh row from
        ' CreateDataRow then replaces any loaded row before CreatedDateTime and DeletedDate are
        ' filled in.
        mbIsNew = True
        OldId = 0

        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        Me.mDataRow.Item("CreatedDateTime") = Date.Now
        Me.mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

#End Region

#Region " Clone "
    ''' <summary>
    ''' Clones the LabourPieceRateType.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub Clone()
        ' Keeps the current field values but clears the key and marks the object new. The next
        ' SaveRecord then inserts a copy and receives a new key. The copied ConcurTimeStamp is not
        ' sent, because the insert declares that parameter as output only.
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.LabourPieceRateTypeId) = 0
    End Sub
#End Region

#Region " RecordExists "

    ''' <summary>
    ''' Indicates if a record exists.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Passes the filter unchanged to the base check. The overload below and
        ' SaveCheckedListData both end up here.
        Return MyBase.RecordExists(filterArgs)
    End Function

#Region " RecordExists Overload #1 "

    ''' <summary>
    ''' Indicates if a record exists.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value goes through CInt, so a
        ' non-numeric value throws.
        If IsDBNull(value) Then
            Return False
        End If

        ' Clearing first leaves the key as the only condition set here before the base check runs.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)

    End Function


#End Region

#End Region

#Region " InitDataRow "

    ''' <summary>
    ''' Initialises the DataRow.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks>
    ''' </remarks>
    Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A separate instance, sharing these system arguments and this transaction, supplies a
        ' fresh row from its own table. The base method uses that row as the template, together
        ' with the ordered column list from ToArray.
        Dim myObj As New LabourPieceRateType(Me.mSysArgs, Me.mDbTransaction)
        Dim templateRow As DataRow = myObj.mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, templateRow, LabourPieceRateType.FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base lookup with Integer as the key type, so the key comes back typed
        ' as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Get Field Names "

    Public Overrides Function GetFieldNames() As String()

        Return LabourPieceRateType.FieldNames.ToArray

    End Function

#End Region


#Region " OpenRecord "

    ''' <summary>
    ''' Opens the LabourPieceRateType for the specified value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim retStatus As IMethodResult
        ' Rejects 0 with an Error result before any query runs. The value goes through CInt, so
        ' Nothing converts to 0 and gets this error, while non-numeric text throws.
        If CInt(value) = 0 Then
            retStatus = New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
            Return retStatus
        End If

        ' After clearing, only the key condition is left, and the base OpenRecordByFilterArguments
        ' loads the matching row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region " OpenRecordByLabourPieceRateTypeCode "

    ''' <summary>
    ''' Opens the LabourPieceRateType for the specified LabourPieceRateTypeCode.
    ''' </summary>
    ''' <param name="labourPieceRateTypeCode"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function OpenRecordByLabourPieceRateTypeCode(ByVal labourPieceRateTypeCode As String) As Torvovia.Interfaces.IMethodResult
        ' Opens by exact code match. The code property trims on assignment, so a code passed here
        ' with surrounding spaces may match no row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LabourPieceRateTypeCode("=") = labourPieceRateTypeCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region


#End Region

#Region " RecordExistsByCode "

    ''' <summary>
    ''' Indicates if a record exists for the specified LabourPieceRateTypeCode.
    ''' </summary>
    ''' <param name="labourPieceRateTypeCode"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordExistsForLabourPieceRateTypeCode(ByVal labourPieceRateTypeCode As String) As Boolean
        ' Same exact-match condition as OpenRecordByLabourPieceRateTypeCode, answered with a yes
        ' or no from RecordExists instead of loading the row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LabourPieceRateTypeCode("=") = labourPieceRateTypeCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region


#Region " SaveRecord "


    ''' <summary>
    ''' Saves the LabourPieceRateType.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The event operation is fixed from mbIsNew before anything is saved: Add for a new
        ' record, Update otherwise. The same value is later passed to SaveRecordAudit.
        Dim myMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim eventOperation As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventOperation = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            eventOperation = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        Select Case Me.mSysArgs.ClientType
            ' For the two FCServer client types the save goes entirely through DalvaVanProvider.
            ' None of the local validation, concurrency, audit or AcceptChanges steps below run on
            ' this path.
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                Dim retStatus As New MethodResult
                ' A False from the provider ends the save with status Returned and no broadcast.
                ' On success the ID is broadcast only when broadCastEvents is set.
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, retStatus.ErrorMessage) Then
                    retStatus.Result = IMethodResult.MethodResultStatus.Returned
                    Return retStatus
                Else

                    If broadCastEvents Then
                        Broadcast(eventOperation, Me.ID)
                    End If

                    retStatus.Result = IMethodResult.MethodResultStatus.Success
                    Return retStatus

                End If

            Case Else

                Dim errors As List(Of IValidateRecordResult)
                ' ReOpenRequired is cleared first. It is set again only when the update touches no
                ' row.
                Me.ReOpenRequired = False
                ' Field checks run first, and the database checks add to the same list. Any error
                ' stops the save before a command is built, and the result carries every error
                ' found.
                errors = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then Return New MethodResult(errors)

                ' With no pending changes, the save reports success without touching the database,
                ' so the key and timestamp stay as they were.
                If HasChanges() = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If


                Dim returnStatus As MethodResult = New MethodResult

                Try

                    ' Builds an INSERT or an UPDATE according to mbIsNew and adds its parameters.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows affected happens when the update's key and timestamp pair no
                    ' longer matches the stored row. The save then returns SavedByAnotherUser, and
                    ' ReOpenRequired tells the caller to load the record again before retrying.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then

                        Me.ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.SavedByAnotherUser)

                    End If


                    ' Only an insert needs the new key, which is copied from the ReturnId output
                    ' parameter.
                    If mbIsNew Then
                        mDataRow.Item(FieldNames.LabourPieceRateTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The new row version from the @ConcurTimeStamp output replaces the local one,
                    ' so the next update's concurrency check matches.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    ' Audit runs before AcceptChanges, while the row still reports its pending
                    ' changes.
                    SaveRecordAudit(eventOperation)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(eventOperation, Me.ID)
                    End If

                    ' OldId now follows the saved key, and CreateUpdateDbCommand sends it as
                    ' @WhereId on the next save. Clearing mbIsNew makes that next save an update.
                    OldId = Me.ID
                    mbIsNew = False
                    returnStatus.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including a failed conversion of the returned key, becomes an
                    ' error result instead of propagating. On that path mbIsNew and OldId are left
                    ' as they were before the save.
                    returnStatus = New MethodResult("Error Saving Labour Piece Rate Type", ex)

                End Try
                Return returnStatus

        End Select

    End Function

    ''' <summary>
    ''' Applies a checked-list edit by key. A checked key with no record gets a new record through
    ''' AddNew and SaveRecord(False), without broadcasting. An unchecked key that has a record is
    ''' deleted with EnforceDelete set. The first failed save or delete returns its result at once,
    ''' and changes already made stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                Dim retStatus As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, retStatus.ErrorMessage) Then
                    retStatus.Result = IMethodResult.MethodResultStatus.Success
                    Return retStatus
                Else

                    retStatus.Result = IMethodResult.MethodResultStatus.Returned
                    Return retStatus

                End If

            Case Else

                Dim parentIdValue As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' Example: checked keys {3, 5} where only 3 exists gives one insert, and
                    ' unchecked keys {4} where 4 exists gives one delete.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim getId As Integer = CInt(checkedValues(i))
                        ' The same FilterArguments object is reused for every key, so clearing
                        ' each time leaves only the current key as the condition.
                        .ClearFilterParameters()
                        .Id("=") = getId

                        If RecordExists(filterArgs) = False Then
                            Me.AddNew()

                            ' Update or insert the record but do not broadcast events.
                            Dim result As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim getId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = getId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and is not reset after the loop,
                            ' so later deletes through this object still see it set.
                            Me.EnforceDelete = True

                            Dim result As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select


    End Function
#End Region

#Region " Properties "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

#End Region

#Region " SaveRecordDbCommandCreate "

    ''' <summary>
    ''' Creates the DbCommand for saving the LabourPieceRateType.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand

        ' Picks the statement by mbIsNew, while bIsInsert is passed on to choose the direction of
        ' the timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree on that
        ' path.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sqlInsert As New System.Text.StringBuilder
        ' The column list names only the code and DeletedDate, because the database produces the
        ' key and ConcurTimeStamp. The trailing SELECT reads both back into @ReturnId and
        ' @ConcurTimeStamp from the row whose key equals SCOPE_IDENTITY(), the identity created in
        ' this scope.
        sqlInsert.Append("INSERT INTO [dbo].[LabourPieceRateType](")
        sqlInsert.Append(FieldNames.LabourPieceRateTypeCode)
        sqlInsert.Append(", DeletedDate")
        sqlInsert.Append(") VALUES(")
        sqlInsert.Append(" @LabourPieceRateTypeCode")
        sqlInsert.Append(", @DeletedDate")
        sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourPieceRateType] WHERE LabourPieceRateTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlInsert.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sqlUpdate As New System.Text.StringBuilder
        sqlUpdate.Append("UPDATE [dbo].[LabourPieceRateType] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The parameters it refers to are
        ' added in SaveRecordDbCommandCreateAddParameters.
        sqlUpdate.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on the timestamp as well as the key makes the update touch no row when another
        ' save has changed it. SaveRecord reports that case as SavedByAnotherUser.
        sqlUpdate.Append(" WHERE LabourPieceRateTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the new row version is read into @ConcurTimeStamp, and ReturnId is set
        ' to the same key.
        sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LabourPieceRateType] WHERE LabourPieceRateTypeId=@WhereId")

        ' WhereId carries OldId, the key the record was loaded or last saved with, not the current
        ' ID value.
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)

        'Add parameters.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds LabourPieceRateType parameters to a DbCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks>
    ''' Used by InsertRecord and UpdateRecord
    ''' </remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Add parameters.
        myDb.AddInParameter(myDbCommand, FieldNames.LabourPieceRateTypeCode, DbType.String, LabourPieceRateTypeCode)

        ' DeletedDate goes through its property, so a date that was set to MinValue is sent as
        ' EmptyDateValue.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)


        Dim parameterConcurTimeStamp As System.Data.SqlClient.SqlParameter
        ' The cast requires the command to be a SqlCommand. For an insert the timestamp parameter
        ' is output only. For an update it carries the value read earlier into the WHERE check and
        ' brings back the new value.
        parameterConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parameterConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is declared as output for both statements, but only the insert path of
        ' SaveRecord reads it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

#End Region

#Region " ValidateRecord "

    ''' <summary>
    ''' Validates the record ready for saving.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        ' Checks only for a null or empty code. Because the setter trims, a code made only of
        ' spaces is stored as empty and fails here.
        If String.IsNullOrEmpty(LabourPieceRateTypeCode) Then
            results.Add(New ValidateRecordResult(FieldNames.LabourPieceRateTypeCode, "Code must be specified."))

        End If

        Return results

    End Function

    ''' <summary>
    ''' Validates the LabourPieceRateType record using database checks.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks>
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same code, where the "<>" condition on Id excludes this
        ' record. A new record's ID reads 0, so every row with that code counts. Example: saving
        ' code KG as key 4 fails if key 2 already has KG.
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .LabourPieceRateTypeCode("=") = LabourPieceRateTypeCode
            .Id("<>") = CInt(Me.ID)

        End With

        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.LabourPieceRateTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If

        ' The timestamp check adds to the same error list, so a stale record fails validation
        ' before the update is attempted.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If


    End Sub

#End Region

#Region " IsTimeStampCurrent "
    ''' <summary>
    ''' Returns True if time stamp is current.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The check is skipped only when the timestamp column name is empty.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' Matches the key the record was loaded with together with the locally held timestamp. The
        ' base overload decides from that filter whether the record is current.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " DeleteRecord "

    ''' <summary>
    ''' Deletes the LabourPieceRateType.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim retStatus As Torvovia.Interfaces.IMethodResult
        ' Equals(0) is true only for a boxed Integer 0, so a 0 of another numeric type or a string
        ' passes this guard.
        If value.Equals(0) Then
            retStatus = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " record where " & FieldNames.LabourPieceRateTypeId & " has not been specified.")
            Return retStatus
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                Dim retState As New MethodResult
                ' The provider performs the whole delete and is given EnforceDelete. Events are
                ' broadcast only when it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, retState.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    retState.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    retState.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Returned
                End If
                Return retState

            Case Else
                Try

                    ' Open the record to delete
                    retStatus = Me.OpenRecord(value)

                    ' A record opened with a DeletedDate earlier than the server's date is treated
                    ' as already deleted. Unless EnforceDelete is set, it is reported as success
                    ' with no further work.
                    If retStatus.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        ' Already deleted
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If


                    ' From here each step must succeed before the next runs: open, DeleteRecordOK
                    ' with warnings ignored, child deletion, then the delete command. A failure
                    ' jumps to Finished and returns that step's result.
                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                        GoTo Finished
                    End If

                    ' Check to see if the record can be deleted.
                    retStatus = DeleteRecordOK(value, True)

                    If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                        GoTo Finished
                    End If

                    ' Delete child records (if needed)
                    retStatus = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If retStatus.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                        GoTo Finished
                    End If

                    ' Delete this record.

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        ' After clearing, only the key condition is set, and CreateDeleteDbCommand
                        ' builds the statement from that filter.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using

                    End With

                    ' These steps run only when the command did not throw: the deleted flag is
                    ' set, the delete is audited, and then it is broadcast.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    retStatus = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then

                        ' Number 547 gets a message from CreateForeignKeyConstraintErrorMessage,
                        ' and Exit Try skips the generic assignment below. Every other exception
                        ' becomes an error naming this type and the exception text.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            ' A foreign key constraint error.
                            retStatus = New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            Exit Try
                        End If
                    End If
                    retStatus = New Torvovia.Core.MethodResult("Error Deleting 'Labour Piece Rate Type' Record: " & ex.Message, ex)
                End Try

Finished:
                Return retStatus
        End Select

    End Function


#End Region

#Region " DeleteRecordOK "
    ''' <summary>
    ''' Indicates if the LabourPieceRateType record can be deleted.
    ''' Consider also using table dependencies if you use SQL Server.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts with status Error. The provider path overwrites that status, and the
        ' local path returns it as Error only when an error or unignored warning message is
        ' present.
        Dim methodResult As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Error)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult

            Case Else
                Dim objName As String
                objName = Me.ClassNameAsWords


                ' Order of checks: an error message returns the Error result first. Otherwise
                ' ignoreWarnings gives a new Success result, a warning message returns the Error
                ' result, and with neither the same object is returned as Success.
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult

                ElseIf ignoreWarnings = True Then

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    Return methodResult
                End If
        End Select


    End Function

    ''' <summary>
    ''' Deletes the specified LabourPieceRateType records.
    ''' </summary>
    ''' <param name="ids">An array of Ids.</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance to the base overload, along with the ids and flags. That
        ' instance shares these system arguments but not the current transaction.
        Return DeleteRecordsByIds(New LabourPieceRateType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#Region " DeleteAllRecords "

    ''' <summary>
    ''' Deletes all LabourPieceRateType records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' This is primarily intended for reseting transaction data for demonstration/training purposes
    ''' </remarks>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult


        ' A new FilterArguments with no conditions added here. It still carries the constructor's
        ' default DeletedDate parameter, and no broadcast or warning override is requested.
        Dim filterArgs As New FilterArguments

        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
#End Region

#End Region

#Region " DeleteChildren "

    ''' <summary>
    ''' Deletes child records.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            ' Returns success without deleting anything, so DeleteRecord always passes this step
            ' for this type.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Labour Piece Rate Type", ex)

        End Try
    End Function

#End Region


    ''' <summary>
    ''' With EnforceDelete set, the default DeletedDate parameter is cleared so the filter starts
    ''' empty. Otherwise the constructor's default stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


#Region " ReActivateRecord "

    ''' <summary>
    ''' Re-activates a deleted record.  This is only applicable if DeletedDate is supported.
    ''' </summary>
    ''' <remarks>
    ''' Delete Date is calculated and then child records are deleted by MINUTE.
    ''' </remarks>
    Public Overrides Sub ReActivateRecord(value As Object)

        If Not "DeletedDate".Length <> 0 Then Exit Sub

        ' *** Open the record to be reactivated
        Dim myObj As New LabourPieceRateType(Me.mSysArgs, Me.mDbTransaction)
        ' A separate instance opens and saves the record, leaving this object's own row as it was.
        ' A failed open or save throws ApplicationException carrying the result's message.
        Dim retStatus = myObj.OpenRecord(value)
        If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(retStatus.ErrorMessage)
        End If

        ' *** Capture the deleted date of the record
        Dim originalDeletedDate = myObj.DeletedDate.AddMinutes(-1)

        ' *** Blank out the deleted date on the record
        myObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        ' *** Save the record
        retStatus = myObj.SaveRecord()
        ' originalDeletedDate is one minute before the stored DeletedDate (a deletion at 10:15
        ' gives 10:14). It is captured before DeletedDate is cleared and then passed to
        ' ReActivateChildRecords, which does nothing for this type.
        If retStatus.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(retStatus.ErrorMessage)
        End If

        ' *** Reactivate the child recrds.
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivates all child records which were deleted at the same time as the original record.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate"></param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region


#Region " LabourPieceRateTypes "

    ''' <summary>
    ''' Returns a System.Linq.IQueryable(Of LabourPieceRateType)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>

    Public Function LabourPieceRateTypes() As System.Linq.IQueryable(Of LabourPieceRateType)
        ' Uses a new FilterArguments, which brings its default DeletedDate parameter.
        Return LabourPieceRateTypes(New FilterArguments)
    End Function


    Private Function LabourPieceRateTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of LabourPieceRateType)
        Dim lst As New List(Of LabourPieceRateType)

        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  LabourPieceRateTypeId, LabourPieceRateTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourPieceRateType]"
        Dim sqlOrderBy As String = String.Empty
        ' The select lists all five columns. The filter arguments supply the conditions, and no
        ' ORDER BY text is added.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, String.Empty)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim obj As LabourPieceRateType
        For Each row As DataRow In dt.Rows

            ' Each row becomes its own object, sharing this object's system arguments and
            ' transaction and loaded through OpenRecordByDataRow.
            obj = New LabourPieceRateType(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        ' The list is materialised before AsQueryable, so any further LINQ operators run in memory
        ' over these objects, not as SQL.
        Return lst.ToArray.AsQueryable


    End Function

#End Region


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Creates a Dataset containing a list of LabourPieceRateTypes.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>A DataSet</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                ' The provider path ignores LIST_SQL and the OptionalStringArgument check below.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' SystemException before a query runs.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the same filter arguments passed to CreateCommand,
                ' and rows come back ordered by code.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return dt

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        ' As in ListAsDataTable, only an empty OptionalStringArgument is accepted. This method has
        ' no provider branch, so it always builds SQL here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                ' Columns are aliased ID and Code for the combo control. The next line replaces
                ' the empty order-by with an ascending order on code.
                sqlSelect = "SELECT  [dbo].[LabourPieceRateType].LabourPieceRateTypeId As [ID], [dbo].[LabourPieceRateType].LabourPieceRateTypeCode AS [Code] FROM [dbo].[LabourPieceRateType]"
                sqlOrderBy = " ORDER BY [dbo].[LabourPieceRateType].LabourPieceRateTypeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Hands the select, WHERE, ORDER BY and empty GROUP BY text to the base overload, which
        ' runs the query.
        Return Me.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Tests uniqueness in a selected list.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <returns>True if unique</returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Only the code column decides uniqueness. The name is mapped through GetMappedFieldNames
        ' before IsRecordUniqueInDataTable checks the row against the rest of the table.
        Dim uniqueFieldNames() As String = {FieldNames.LabourPieceRateTypeCode}
        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)


    End Function

#Region " FetchList "

    ''' <summary>
    ''' Fetches a list of LabourPieceRateTypes.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' No ORDER BY text is supplied from this overload.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced by a new FilterArguments, which brings the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlSelect As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Columns are aliased ID, Code, Deleted Date and Concur Time Stamp.
                ' CreatedDateTime is not in this list.
                sqlSelect = "SELECT [dbo].[LabourPieceRateType].LabourPieceRateTypeId AS [ID], " &
                            "[dbo].[LabourPieceRateType].LabourPieceRateTypeCode AS [Code], " &
                            "[dbo].[LabourPieceRateType].DeletedDate AS [Deleted Date], " &
                            "[dbo].[LabourPieceRateType].ConcurTimeStamp AS [Concur Time Stamp] " &
                            "FROM [dbo].[LabourPieceRateType] "

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlGroupBy As String = ""

        ' The caller's orderBySql goes to the base FetchList unchanged, together with the WHERE
        ' text built from the same filter.
        Return MyBase.FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

    End Function


#End Region '  FetchList

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names are handled on the local path, so every name throws
                ' SystemException there.
                Select Case fetchName

                    Case Else

                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No method names are handled locally. errmsg receives the unsupported name, and
                ' False is returned instead of throwing.
                Select Case methodName

                    Case Else

                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FCServerWinClient, ISystemArguments.ClientTypeIndex.FCServerWebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                ' Same handling as the string overload: any fetch name is rejected with a message
                ' in errMsg and False.
                Select Case fetchName

                    Case Else

                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select


    End Function

#Region " ListAsLabourPieceRateTypes "
    ''' <summary>
    ''' Returns a List(Of LabourPieceRateType) containing a list of LabourPieceRateTypes.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ListAsLabourPieceRateTypes() As List(Of LabourPieceRateType)
        ' Passes Nothing as the filter to the private overload, which hands it straight to
        ' Data.CreateCommand.
        Return ListAsLabourPieceRateTypes(Nothing)
    End Function


    ''' <summary>
    ''' Returns a List(Of LabourPieceRateType) containing a list of LabourPieceRateTypes.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function ListAsLabourPieceRateTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of LabourPieceRateType)
        Dim lst As New List(Of LabourPieceRateType)

        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  LabourPieceRateTypeId, LabourPieceRateTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LabourPieceRateType]"
        Dim sqlOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, String.Empty)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim obj As LabourPieceRateType
        For Each row As DataRow In dt.Rows

            ' Same per-row loading as LabourPieceRateTypes, but the List itself is returned
            ' instead of a queryable array.
            obj = New LabourPieceRateType(Me.mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        Return lst


    End Function
#End Region

#Region " DeletedDate "

#Region " LabourPieceRateTypesByDeletedDate "

    ''' <summary>
    ''' Returns a System.Linq.IQuerytable(Of LabourPieceRateType) containing LabourPieceRateTypes for the specified DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function LabourPieceRateTypesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of LabourPieceRateType)
        Dim filterArgs As New FilterArguments

        ' The ">=" operator returns rows whose DeletedDate is on or after value, not only that
        ' exact date. The four sibling methods below apply the same condition and differ only in
        ' their output.
        filterArgs.DeletedDate(">=") = value
        Return LabourPieceRateTypes(filterArgs)

    End Function

#End Region

#Region " ListAsDataTableByDeletedDate "

    ''' <summary>
    ''' Creates and returns a Dataset containing a list of LabourPieceRateTypes for the specified DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        ' Because the filter goes through ListAsDataTable, the provider route and the code-ordered
        ' LIST_SQL both apply.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

#End Region

#Region " ListAsLabourPieceRateTypesByDeletedDate "

    ''' <summary>
    ''' Returns a List(Of LabourPieceRateType) containing LabourPieceRateTypes for the specified DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function ListAsLabourPieceRateTypesByDeletedDate(ByVal value As Date) As List(Of LabourPieceRateType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, loaded into one object per row.
        Return Me.ListAsLabourPieceRateTypes(filterArgs)

    End Function
#End Region

#Region " FetchListForComboControlByDeletedDate "

    ''' <summary>
    ''' Fetches a list of LabourPieceRateTypes for the specified DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, giving the ID and Code columns ordered by code.
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region " RecordCountByDeletedDate "

    ''' <summary>
    ''' Indicates the number of records for the specified DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, giving only the number of matching rows.
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#Region " RecordData "

    ''' <summary>
    ''' Gets record data, primarily to be used to publish this LabourPieceRateType to Web Clients.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row through NewData when none exists, so a dictionary can fill an object
            ' that was never opened.
            If mDataRow Is Nothing Then
                NewData()
            End If

            ' Overwrite with the updated values.
            Data.RecordDataToDataRow(value, mDataRow)
            ' After the copy, state is derived from the incoming values. OldId takes the received
            ' key, a key of 0 marks the object new so the next save inserts, and a DeletedDate
            ' other than EmptyDateValue marks it deleted.
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.LabourPieceRateTypeId)) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

#End Region

#End Region

    Protected Overrides Sub mDataTableInit()
        ' Column defaults: key 0, code empty, DeletedDate EmptyDateValue, ConcurTimeStamp Nothing.
        ' CreatedDateTime has no default, which is why its property checks for DBNull and AddNew
        ' sets it.
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn(FieldNames.LabourPieceRateTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.LabourPieceRateTypeCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
End Class
