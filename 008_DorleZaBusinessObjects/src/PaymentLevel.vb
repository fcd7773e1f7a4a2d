' Maps one row of the payment level table onto a business object that keeps its values in a single
' DataRow, mDataRow, laid out by mDataTableInit. Reads, saves, deletes and data fetches check the
' client type in mSysArgs. WinForm and WebApi clients pass the work to DalvaVanProvider. Every
' other client builds parameterised SQL here and runs it through the Data helpers inside
' mDbTransaction. The nested FilterArguments class turns typed property assignments into the WHERE
' conditions shared by OpenRecord, RecordExists, RecordCount and the list methods. A save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or an UPDATE that matches the
' row only while its ConcurTimeStamp is unchanged.
Imports System.Data.Common
Imports System.ComponentModel
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports System.Web.ApplicationServices


''' <summary>
''' Business object for one row of [dbo].[PaymentLevel]. WinForm and WebApi clients go through
''' DalvaVanProvider, and other client types run SQL directly.
''' </summary>
<DataContractAttribute()> _
Public Class PaymentLevel
    Inherits BaseBusinessClass


    ''' <summary>
    ''' This is both the description column name and the property name that GetPropertysFieldName
    ''' matches. The description property reads and writes mDataRow through it, so it must stay
    ''' equal to FieldNames.PaymentLevelDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentLevelDescription"
    Public Const ClassNameToText = "Payment Level"
    ''' <summary>
    ''' The bracketed, schema-qualified name is pasted into every SQL string and is also the table
    ''' key of every filter condition, which keeps the filter keys and the SQL text in agreement.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentLevel]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this text to the ConcurTimeStamp field when the stored
    ''' row version no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Sub New()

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
    ''' The base setup runs first. The display name and the UsesDeletedDate flag are assigned
    ''' afterwards, so these class values are the ones that remain.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Code Fields"
#Region "Filter Arguments Class"
    ''' <summary>
    ''' Typed wrapper over the base filter list. Each setter records a condition keyed by table and
    ''' column, using the operator passed as the property index ('=' by default). Each getter
    ''' returns the stored value, or 0, an empty string, DateTime.MinValue or Nothing when no
    ''' condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New
            ' Every new filter starts with the base class's default DeletedDate condition. The
            ' lookups in this class call ClearFilterParameters before adding their own conditions,
            ' which removes it.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator travels as the index, so .Id("&lt;&gt;") = 5 stores PaymentLevelId &lt;&gt;
        ''' 5. The getter does not use arithOperator.
        ''' </summary>
        Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentLevelId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentLevelId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentLevelCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentLevelCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentLevelCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PaymentLevelDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentLevelDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentLevelDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from/to pair on DeletedDate through the base SetDateRange rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range form as DeletedDateRangeSet, applied to the creation stamp.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent uses to match the held row version byte for
        ''' byte.
        ''' </summary>
        Public Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Gives base-class code a filter of the right concrete type, already carrying this table's
    ''' default DeletedDate condition.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentLevel.FilterArguments
    End Function

#End Region ' Filter Arguments Class
#Region "Named Field Members"


    ''' <summary>
    ''' Column names of the table. Id and PaymentLevelId hold the same text, so either constant
    ''' addresses the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentLevelId"
        Public Const PaymentLevelId = "PaymentLevelId"
        Public Const PaymentLevelCode As String = "PaymentLevelCode"
        Public Const PaymentLevelDescription As String = "PaymentLevelDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Full column SELECT with no WHERE clause; the Data helpers append the filter's
        ''' conditions. Its column list must stay in step with ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " PaymentLevelId, PaymentLevelCode, PaymentLevelDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM " & TABLE_NAME

        ''' <summary>
        ''' This fixed column order is used by InitDataRow and GetFieldNames. Id is left out because
        ''' it repeats PaymentLevelId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PaymentLevelId, FieldNames.PaymentLevelCode, FieldNames.PaymentLevelDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Return property name from field name
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks>Used for 'table.SortBy(Of Table)(Function(o) o.CodeId)' so that user can click on column header to sort data</remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' The match is on the member name, so the key property must be called exactly 'ID'. For
        ' example, o => o.PaymentLevelDescription reaches the DISPLAY_FIELDNAME case and yields
        ' the PaymentLevelDescription column.
        Select Case m.Name
            Case "ID"
                Return FieldNames.PaymentLevelId
            Case "PaymentLevelCode"
                Return FieldNames.PaymentLevelCode
            Case DISPLAY_FIELDNAME
                Return FieldNames.PaymentLevelDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            ' Any other member, such as UniqueDescription, throws instead of letting a sort or
            ' filter run against an unknown column.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Enum PaymentLevelIndex
        Undefined
        Supplier
        SupplierModule
        Packrun
    End Enum

#End Region ' Named Field Members
#End Region ' Code Fields

End Class

#Region "Common Shared Properties"

Partial Public Class PaymentLevel

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Goes through UniqueDescription, so an object whose code is 'L1' prints as 'L1'.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new at this point, so the returned text is exactly the stored
            ' PaymentLevelCode, which its setter has already trimmed.
            Dim sUniDesc As New System.Text.StringBuilder
            If (sUniDesc.Length > 0) Then
                sUniDesc.Append(", ")
            End If
            sUniDesc.Append(PaymentLevelCode)
            Return sUniDesc.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Names PaymentLevelCode as the member to search on. ValidateRecordUsingDatabase also keeps
    ''' this code unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PaymentLevelCode"
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member both name the identity column, so a bound control's
    ''' selected value is the record Id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentLevelId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentLevelId"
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

    ''' <summary>
    ''' A DBNull key reads as 0. That is the same value new rows get from the column default, and
    ''' OpenRecord and DeleteRecord treat 0 as "no record specified".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PaymentLevelId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PaymentLevelId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PaymentLevelId) = DBNull.Value
            Else
                mDataRow(FieldNames.PaymentLevelId) = value
            End If
        End Set
    End Property

    <DisplayName("Code"),
     RadPropertyKey(TABLE_NAME, FieldNames.PaymentLevelCode),
     System.ComponentModel.DataAnnotations.StringLength(20),
Required(ErrorMessage:="Code is required")> Public Property PaymentLevelCode As String
        Get
            ' The column default of '' matters here, because a DBNull cell would fail the
            ' conversion to String.
            Return mDataRow(FieldNames.PaymentLevelCode)
        End Get
        Set(ByVal value As String)
            ' Trim turns Nothing into an empty string, which ValidateRecord then reports as
            ' missing. It also makes '  A1 ' and 'A1' save identically, so the uniqueness check
            ' compares trimmed codes.
            mDataRow(FieldNames.PaymentLevelCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, FieldNames.PaymentLevelDescription),
    System.ComponentModel.DataAnnotations.StringLength(50),
    Required(ErrorMessage:="Description is required")> Public Property PaymentLevelDescription As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' The cell is addressed through DISPLAY_FIELDNAME and trimmed just like the code, so a
            ' blank entry is caught by ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date means DateTime.MinValue, so clearing the property stores
            ' Constants.EmptyDateValue instead. Any other value marks the object deleted, keeping
            ' RecordIsDeleted in step with the cell.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' This column has no default in mDataTableInit, so a DBNull cell reads as Nothing,
            ' which is DateTime.MinValue. The INSERT does not list this column, so the value
            ' AddNew stamps is not sent to the database.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Nothing means no version has been read yet, as on a new row. On an update this value
            ' is sent as the version the WHERE clause expects.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public Overrides Sub AddNew()
        ' Replaces the row with a fresh one from CreateDataRow, so the column defaults apply: Id
        ' 0, empty code and description, and DeletedDate set to the empty marker. With OldId 0 and
        ' mbIsNew True, the next SaveRecord issues an INSERT.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped from the local machine clock, not from the server date that DeleteRecord
        ' compares against.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every value of the loaded row but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a copy. The code must be changed first, or ValidateRecordUsingDatabase
    ''' finds the source row and reports a duplicate.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentLevelId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. Any other value goes through CInt, so a non-numeric value throws
        ' here.
        If IsDBNull(value) Then
            Return False
        End If

        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        With objectFilterArguments
            ' Clearing before the Id is set removes the default DeletedDate condition, so a row
            ' with a deletion date still counts as existing.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(objectFilterArguments)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Builds a temporary instance only to get a blank row from its own table. The base
        ' overload then copies the columns across in FieldNames.ToArray order.
        Dim dR As DataRow = (New PaymentLevel(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, dR, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Fixes the key type of the generic base lookup to Integer.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function



    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt runs first, so Nothing becomes 0 and returns Failed, while DBNull or a non-numeric
        ' string throws. For example, OpenRecord(7) clears the default filter, sets PaymentLevelId
        ' = 7 and loads through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim objectFilterArguments As PaymentLevel.FilterArguments = New PaymentLevel.FilterArguments
        With objectFilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(objectFilterArguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' An exact match on the code with the default condition cleared, so a deleted row holding that
    ''' code can still be opened. The argument is not trimmed here, unlike values stored through the
    ''' property.
    ''' </summary>
    Public Function OpenRecordByPaymentLevelCode(ByVal paymentLevelCode As String) As IMethodResult
        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        With objectFilterArguments
            .ClearFilterParameters()
            .PaymentLevelCode("=") = paymentLevelCode
        End With
        Return OpenRecordByFilterArguments(objectFilterArguments)
    End Function

    ''' <summary>
    ''' Uses the same cleared, code-only filter as OpenRecordByPaymentLevelCode, so deleted rows
    ''' also count.
    ''' </summary>
    Public Function RecordExistsForPaymentLevelCode(ByVal paymentLevelCode As String) As Boolean
        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        With objectFilterArguments
            .ClearFilterParameters()
            .PaymentLevelCode("=") = paymentLevelCode
        End With
        Return RecordExists(objectFilterArguments)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' eventAction is decided before the save, because mbIsNew is cleared once an insert succeeds.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim rc As IMethodResult
        Dim result As New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Added
        Else
            eventAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' WinForm and WebApi clients hand the save to DalvaVanProvider. Every other client type
        ' validates and runs SQL here with mDb inside mDbTransaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                ' The provider fills result.ErrorMessage by reference. A failed call is reported
                ' as Unknown rather than Failed, and events go out only after success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unknown
                End If
                Return result
            Case Else

                ' Reset before validation, so only a save that matched no row leaves it True,
                ' telling the caller to reload.
                ReOpenRequired = False

                'Do Business Logic Checks
                Dim errors = ValidateRecord()
                ' Database checks add to the same list as the field checks, so the caller receives
                ' every error together.
                ValidateRecordUsingDatabase(errors)

                ' Errors take priority over "no changes": an invalid record never reaches SQL, and
                ' an unchanged valid one returns Successful without a database round trip.
                If errors.Count > 0 Then
                    rc = New MethodResult(errors)
                    Return rc
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If


                Try

                    Dim rowsAffected As Integer
                    Dim dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' Zero rows means the row was deleted or its ConcurTimeStamp changed after it
                    ' was read, since the UPDATE's WHERE clause tests both. The result is Deleted,
                    ' and ReOpenRequired asks the caller to reload.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
                    End If

                    If mbIsNew Then
                        ' Copies the identity from the ReturnId output parameter into the row, so
                        ' ID is valid before the audit and the broadcast.
                        mDataRow(FieldNames.PaymentLevelId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Stores the version the database now holds. Without it, the next UPDATE
                        ' from this object would fail its timestamp match and affect no rows.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    ' The order is audit, AcceptChanges, broadcast, then OldId and mbIsNew. After
                    ' that, a later save of this object is an UPDATE keyed on the new id.
                    SaveRecordAudit(eventAction)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(eventAction, Me.ID)
                    End If
                    Me.OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception from building, running or reading back the command becomes a
                    ' failed result carrying the exception. AcceptChanges is not reached, and
                    ' mbIsNew keeps its value.
                    result = New MethodResult("Error Saving Payment Level", ex)
                End Try


                Return result
        End Select

    End Function

    ''' <summary>
    ''' On the local path, each checked value leads to an existence test and, when none is found, an
    ''' AddNew and a SaveRecord(False). Each unchecked id that exists is then removed. The first
    ''' failing save or delete ends the method with its result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi
                Dim rc As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                                               parentId, checkedValues, unCheckedValues, optionalArgument,
                                                                rc.ErrorMessage) Then
                    rc.Result = IMethodResult.MethodResultStatus.Unknown
                Else
                    rc.Result = IMethodResult.MethodResultStatus.Successful
                End If
                Return rc
            Case Else

                ' The implicit conversion to Integer throws on a non-numeric parent before any row
                ' is touched.
                Dim parentIdVal As Integer = parentId

                Dim filterArgs As New PaymentLevel.FilterArguments
                ' Add new records

                For i As Integer = 0 To checkedValues.Length - 1
                    Dim childId As Integer = checkedValues(i)
                    With filterArgs
                        .ClearFilterParameters()

                    End With

                    If Not Me.RecordExists(filterArgs) Then

                        Me.AddNew()
                        Dim result = Me.SaveRecord(False)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                    End If
                Next

                ' Remove unselected records (ensure that delete are enforced)

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim childId As Integer = unCheckedValues(i)
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = childId

                    End With

                    If Me.RecordExists(filterArgs) Then
                        ' EnforceDelete is set on this instance and is not reset afterwards, so
                        ' later deletes through the same object also run with it.
                        Me.EnforceDelete = True
                        ' Broadcasting is turned off for these removals, matching the
                        ' SaveRecord(False) calls above.
                        Dim result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


#Region "SaveRecord Overridable Methods"

    ''' <summary>
    ''' The INSERT or UPDATE text follows mbIsNew, while the parameters follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then ' Add
            dbCommand = CreateInsertDbCommand(myDb)
        Else                                                ' Update
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' The trailing SELECT reads SCOPE_IDENTITY and the new row's ConcurTimeStamp into the ReturnId
    ''' and ConcurTimeStamp output parameters in the same batch. The key and CreatedDateTime are not
    ''' in the column list.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        strSQL.Append(FieldNames.PaymentLevelCode)
        strSQL.Append(", " & FieldNames.PaymentLevelDescription)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.PaymentLevelCode)
        strSQL.Append(", @" & FieldNames.PaymentLevelDescription)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.PaymentLevelId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    ''' <summary>
    ''' The SET text comes from SaveRecordUpdateSQLGet. The WHERE clause needs both OldId and the
    ''' expected ConcurTimeStamp, so a stale copy updates nothing. For example, OldId 12 with an old
    ''' stamp gives 0 rows, which SaveRecord reports as Deleted.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New System.Text.StringBuilder
        Dim dbCommand As DbCommand
        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        strSQL.Append(" WHERE " & FieldNames.PaymentLevelId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.PaymentLevelId & "=@WhereId")
        dbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId carries OldId, the id the row was loaded under, not the current ID cell.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentLevelCode, DbType.String, Me.PaymentLevelCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentLevelDescription, DbType.String, Me.PaymentLevelDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' DirectCast throws unless the Database produced a SqlCommand. On insert the timestamp is
        ' output only. On update it also supplies the version the WHERE clause compares against.
        Dim myParameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Add
            myParameter.Direction = ParameterDirection.Output
        Else
            ' Update
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = Me.ConcurTimeStamp
        End If

        ' Added for both commands. The INSERT sets it to the new identity, and the UPDATE echoes
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region 'SaveRecord Overridable Methods

#Region "Data Validation"
    ''' <summary>
    ''' Reports an empty code and an empty description as separate entries, each keyed by its field.
    ''' For example, both blank gives two results.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validateRecordResult As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(PaymentLevelCode) Then
            validateRecordResult.Add(New ValidateRecordResult("PaymentLevelCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PaymentLevelDescription) Then
            validateRecordResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return validateRecordResult
    End Function

    ''' <summary>
    ''' Duplicate check on a cleared filter, so deleted rows also count: same code and
    ''' PaymentLevelId different from ID. A new record has ID 0, so any row with that code
    ''' conflicts. Record 5 saved with its own code excludes row 5 and passes.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        With objectFilterArguments
            .ClearFilterParameters()
            .PaymentLevelCode("=") = PaymentLevelCode
            .Id("<>") = ID

        End With
        If RecordCount(objectFilterArguments) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PaymentLevelCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        ' The version is checked before any SQL runs, so a stale copy yields a readable error here
        ' instead of the zero-row Deleted result.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

#End Region ' Data Validation

    ''' <summary>
    ''' Looks the row up by OldId, the id it was loaded under, together with the held
    ''' ConcurTimeStamp; the base overload decides the outcome from that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        With objectFilterArguments
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(objectFilterArguments)
    End Function

#Region "DeleteRecord Methods"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against an Integer 0, so a Long 0 or the string '0' is not caught here,
        ' and Nothing throws.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PaymentLevelId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi
                Dim rc As New MethodResult
                ' The provider receives this object's EnforceDelete and fills rc.ErrorMessage. A
                ' failure is reported as Unknown and sends no event.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rc.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    rc.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rc.Result = IMethodResult.MethodResultStatus.Unknown
                End If

                Return rc
            Case Else

                Dim rc As IMethodResult

                Try

                    ' Ensure record exists

                    rc = OpenRecord(value)
                    ' OpenRecord loads the row into this object. If it loaded and its DeletedDate
                    ' is earlier than the server date, the record is treated as already deleted
                    ' and the call succeeds without change, unless EnforceDelete is set.
                    If rc.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If rc.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return rc
                    End If

                    'Do Referential Integrity checks
                    rc = DeleteRecordOK(value, True)
                    If rc.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return rc
                    End If

                    ' Delete child records
                    rc = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rc.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return rc
                    End If

                    ' Delete the record

                    Dim filterArgs As New PaymentLevel.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The base class builds the delete statement from the Id-only filter; the
                    ' number of rows affected is not checked.
                    Using dbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    End Using
                    ' The flag is set before the audit and the broadcast, so both see the object
                    ' as deleted.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as another table still
                    ' referencing this row. CoreApplication turns it into a readable message
                    ' instead of the raw server text.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Payment Level' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed, and the provider path overwrites its status either way.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                ' The provider fills ErrorMessage and WarningMessage by reference, and
                ' ignoreWarnings is passed on for it to apply.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return result
            Case Else

                Dim cls As String = ClassNameAsWords
                ' On this path nothing has set any text on result yet. With no error or warning
                ' text, both the ignoreWarnings branch and the last branch end Successful.
                If Len(result.ErrorMessage) > 0 Then
                    ' There is an error message from the delete okay which has aborted the delete operation

                    Return result

                ElseIf ignoreWarnings Then
                    ' Dont bother with warning

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result

                Else
                    result.Result = IMethodResult.MethodResultStatus.Successful
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs alone, without mDbTransaction.
        Return DeleteRecordsByIds(New PaymentLevel(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        ' The filter is not cleared, so it keeps the constructor's default DeletedDate condition.
        ' Broadcasting and ignoreWarnings are both off.
        Return DeleteRecordsByFilterArguments(objectFilterArguments, False, False)
    End Function


    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' No child rows are handled; DeleteRecord still calls this between the integrity check
            ' and the delete itself.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Level", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PaymentLevel.FilterArguments
        Dim objectFilterArguments As New PaymentLevel.FilterArguments
        If Me.EnforceDelete Then
            objectFilterArguments.ClearFilterParameters()
        End If
        Return objectFilterArguments
    End Function

#End Region 'DeleteRecord

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        ' A separate instance does the load and save, so this object's own row is left unchanged.
        Dim obj As New PaymentLevel(mSysArgs, mDbTransaction)
        Dim rc As IMethodResult = obj.OpenRecord(value)
        If rc.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(rc.ErrorMessage)
        End If

        ' The deletion time minus one minute is captured before the date is cleared and is then
        ' passed to ReActivateChildRecords.
        Dim orignalDeletedDateTime = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        ' The save runs the usual validation. If it does not succeed, for example because another
        ' row now holds the same code, an ApplicationException carries its message.
        rc = obj.SaveRecord()
        If rc.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(rc.ErrorMessage)
        End If

        ' Now do child objects
        ReActivateChildRecords(value, orignalDeletedDateTime)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' There are no child records to reactivate.
        Return
    End Sub

#Region "Cached List Methods"

    Public Function PaymentLevels() As IQueryable(Of PaymentLevel)
        ' The new filter keeps its default DeletedDate condition.
        Return PaymentLevels(New PaymentLevel.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter's conditions and loads each row into its own
    ''' PaymentLevel sharing mSysArgs and mDbTransaction. AsQueryable wraps an in-memory array, so
    ''' further LINQ runs in memory, not in SQL.
    ''' </summary>
    Private Function PaymentLevels(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentLevel)
        Dim results As New List(Of PaymentLevel)

        Dim dat As System.Data.DataTable
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim obj As PaymentLevel
        For Each dr As System.Data.DataRow In dat.Rows
            obj = New PaymentLevel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            results.Add(obj)
        Next
        Return results.ToArray().AsQueryable()
    End Function

#End Region 'Cached List Methods


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New PaymentLevel.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                ' The provider receives the filter as given and returns its table directly.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Pull the SQL data

                Dim strSelectSQL As String
                Dim strSelectSQLOrderBy As String
                Dim strSelectSQLGroupBy As String

                ' Only an empty OptionalStringArgument is accepted; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    'Variable option for other fetch lists
                    Case ""
                        strSelectSQL = LIST_SQL
                        strSelectSQLOrderBy = LIST_SQL_ORDER_BY
                        strSelectSQLGroupBy = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text and the command parameters are built from the same filter, so
                ' their conditions match.
                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectSQL, strWhere, strSelectSQLOrderBy, strSelectSQLGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' The display aliases contain spaces, so consumers must reference them in brackets; the key
    ''' column keeps its raw name.
    ''' </summary>
    Const LIST_SQL As String =
            "SELECT PaymentLevelId, PaymentLevelCode As [Payment Level Code], PaymentLevelDescription As [Payment Level Description]" &
            " FROM " & TABLE_NAME

    ''' <summary>
    ''' Lists are sorted by description, while the combo list sorts by code.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentLevelDescription"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PaymentLevel.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns [ID] and [Code] columns ordered by code ascending. This method has no client-type
    ''' branch; the base overload receives the SQL pieces.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSQL As String
        Dim strOrderBy As String
        Dim strGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSQL = "SELECT  " & TABLE_NAME & "." & FieldNames.PaymentLevelId & " As [ID], " _
                & TABLE_NAME & "." & FieldNames.PaymentLevelCode & " AS [Code]" _
                & " FROM " & TABLE_NAME


                strOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.PaymentLevelCode & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Return FetchListForComboControl(filterArgs, strSQL, CreateWhereFromArrayList(filterArgs), strOrderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' The field name is passed through GetMappedFieldNames before the comparison, so the check
    ''' uses whatever column name that mapping gives for the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim uniqueFieldNames = {FieldNames.PaymentLevelCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty order-by string to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strFieldnameToSortBy As String = String.Empty
        Return FetchList(filterArgs, strFieldnameToSortBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new one, which carries the default DeletedDate
        ' condition.
        If filterArgs Is Nothing Then
            filterArgs = New PaymentLevel.FilterArguments
        End If

        Dim strSelectSQL As String
        Dim strSelectSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' The columns are renamed [ID], [Code], [Description], [Deleted Date] and [Concur
                ' Time Stamp]. The trailing space lets the base method append the WHERE clause.
                strSelectSQL = "SELECT " & TABLE_NAME & "." & FieldNames.PaymentLevelId & " AS [ID], " _
                & TABLE_NAME & "." & FieldNames.PaymentLevelCode & " AS [Code], " _
                & TABLE_NAME & "." & FieldNames.PaymentLevelDescription & " AS [Description], " _
                & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " _
                & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                & " FROM " & TABLE_NAME & " "
                strSelectSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelectSQL, strWhere, orderBySql, strSelectSQLGroupBy)
    End Function


    ''' <summary>
    ''' No fetch names are defined locally, so any name throws SystemException naming this type;
    ''' only the provider path returns data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Locally, every method name is reported as unsupported through errmsg with a False return;
    ''' nothing is thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: the provider handles it, or errMsg reports the
    ''' name as unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebApi

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, not a new FilterArguments, so no default DeletedDate condition
    ''' is created here.
    ''' </summary>
    Public Function ListAsPaymentLevels() As List(Of PaymentLevel)
        Return ListAsPaymentLevels(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows exactly as the private PaymentLevels does, but returns the List itself rather
    ''' than a queryable.
    ''' </summary>
    Private Function ListAsPaymentLevels(ByVal filterArgs As IFilterArguments) As List(Of PaymentLevel)
        Dim results As New List(Of PaymentLevel)

        Dim dat As System.Data.DataTable
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strOrderBy As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim obj As PaymentLevel
        For Each dr As System.Data.DataRow In dat.Rows
            obj = New PaymentLevel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            results.Add(obj)
        Next
        Return results
    End Function

#Region "Fetch Methods Using Filter Arguments"

    ''' <summary>
    ''' The filter is not cleared, so the &gt;= condition on DeletedDate is added beside the default
    ''' DeletedDate condition, and both apply.
    ''' </summary>
    Public Function PaymentLevelsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentLevel)
        Dim filterArgs As New PaymentLevel.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PaymentLevels(filterArgs)
    End Function

    ''' <summary>
    ''' Same two DeletedDate conditions, returned as a DataTable through the client-type branch of
    ''' ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PaymentLevel.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentLevelsByDeletedDate(ByVal value As DateTime) As List(Of PaymentLevel)
        Dim filterArgs As New PaymentLevel.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPaymentLevels(filterArgs)
    End Function

    ''' <summary>
    ''' Same conditions, returned in the [ID]/[Code] combo layout.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PaymentLevel.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same conditions, counted by the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New PaymentLevel.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Data Fetch Methods"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>Save the record in a transportable object</summary>
    ''' <remarks> If the save format is changed, note that there are two objects that may be out of sync:
    ''' Torvovia - RecordDataToDataRow(ByVal recordData As System.Collections.Generic.Dictionary(Of Object, Object), ByVal datRow As DataRow)
    '''         Core.vb - Function DataRowToRecordData(ByVal datRow As DataRow) As System.Collections.Generic.Dictionary(Of Object, Object)
    ''' </remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row into the dictionary form used to move a record between
            ' tiers.
            Return DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row first when the object has none, for example on an instance that was
            ' never loaded.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(Value, mDataRow)
            ' OldId takes the incoming id, so a later UPDATE targets that row. mbIsNew is True
            ' only when the id is 0, and CInt throws if the id cell is DBNull.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.PaymentLevelId)) = 0)
            ' RecordIsDeleted follows the incoming DeletedDate, exactly as the DeletedDate setter
            ' does.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region ' Data Fetch Methods


#Region "mDataTable Initialisation"

    ''' <summary>
    ''' The defaults matter: Id 0 marks a new row, '' keeps the string getters away from DBNull, and
    ''' DeletedDate starts as the empty marker. CreatedDateTime has no default, which is why its
    ''' getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim datColumn As DataColumn
            datColumn = New DataColumn(FieldNames.PaymentLevelId, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.PaymentLevelCode, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.PaymentLevelDescription, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)
        End With

    End Sub

#End Region ' mDataTable Initialisation

End Class

#End Region 'Common Shared Properties
