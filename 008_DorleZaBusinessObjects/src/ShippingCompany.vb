' Maps one row of the [dbo].[ShippingCompany] table to an editable business object. The record's
' values live in a single DataRow (mDataRow) shaped by mDataTableInit, the typed properties read
' and write that row, and the nested FilterArguments class builds the parameter filters that the
' open, exists, list and delete methods pass to the inherited data helpers. Several methods split
' by client type: Win and Web clients hand saving, deleting, DataTable listing and generic
' operations to mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through
' Data and mDb inside mDbTransaction. A local save validates first, then runs an INSERT or an
' UPDATE guarded by ConcurTimeStamp, and copies the new key and stamp back into the row. OldId
' holds the key the row was loaded or last saved under, and that key, not ID, is what updates and
' timestamp checks target, while DeletedDate's setter keeps RecordIsDeleted in step for soft
' deletion.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq

''' <summary>
''' Represents a Shipping Company.
''' </summary>
''' <remarks></remarks>
<DataContract()>
Public Class ShippingCompany

    Inherits BaseBusinessClass

    ''' <summary>
    ''' Translates a property, as named in a filter expression, into its table column name. Only the
    ''' six listed properties are mapped: DISPLAY_FIELDNAME equals "ShippingCompanyName", so that
    ''' case matches the ShippingCompanyName property, and EdiCode maps to the column spelled
    ''' "EDICode". Any other member, for example RecordIsDeleted, raises NotSupportedException
    ''' naming the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.ShippingCompanyId
            Case DISPLAY_FIELDNAME
                Return FieldNames.ShippingCompanyName
            Case "EdiCode"
                Return FieldNames.EdiCode
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Filter builder for ShippingCompany queries. Each property's optional argument is the
    ''' comparison operator used when a value is set (default "="), so .Id("&lt;&gt;") = 5 records a
    ''' not-equal condition on ShippingCompanyId with value 5 against TABLE_NAME. The getters ignore
    ''' the operator and read back whatever value is stored for the field, or a type default when
    ''' none is.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Public Methods"

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter is present, which is also the value an unsaved
                ' record's key holds.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ShippingCompanyName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Keyed by DISPLAY_FIELDNAME, which equals FieldNames.ShippingCompanyName, so name
                ' filters and the name column always use the same field.
                Return GetFilterValue(Of String)(TABLE_NAME, ShippingCompany.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ShippingCompany.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property EdiCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EdiCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EdiCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue comes back when no DeletedDate filter has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters DeletedDate to the span from fromDate to toDate through the base SetDateRange,
        ''' rather than a single operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same span filter as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing when no timestamp filter exists; IsTimeStampCurrent sets this one,
                ' paired with an Id.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' The stamp is compared as a binary value, byte for byte as read from the row.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Every new filter starts with a default DeletedDate parameter added by the base. Callers
        ''' that want only their own conditions call ClearFilterParameters before setting any, while
        ''' the ByDeletedDate lookups, the uniqueness count and the EDI-code lookup keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#End Region

    End Class

#Region "Constants"

    ''' <summary>
    ''' Name column used for the display, find and lookup field; changing it moves DisplayMember,
    ''' FindMember and the name property's row column together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.ShippingCompanyName
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and so appears in the delete warning text.
    ''' </summary>
    Public Const ClassNameToText As String = "Shipping Company"

    ''' <summary>
    ''' Specified table represents.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "[dbo].[ShippingCompany]"

    ''' <summary>
    ''' Read by ValidateRecordUsingDatabase: the duplicate name-and-code check is skipped only when
    ''' this is True and the record is also new; updates are checked whatever its value.
    ''' </summary>
    Public SkipDbUniquesness As Boolean     '// Default will be false unless set in child object if required

    ''' <summary>
    ''' Used by the local ListAsDataTable path; the name column is aliased with spaces, so consumers
    ''' must read it as [Shipping Company Name].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ShippingCompanyId, ShippingCompanyName As [Shipping Company Name] FROM [dbo].[ShippingCompany]"
    ''' <summary>
    ''' Starts with a space so it can follow the generated WHERE text directly.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ShippingCompanyName"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gives base-class code a filter of this class's own type, already carrying the constructor's
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ShippingCompany.FilterArguments
    End Function
    ''' <summary>
    ''' Reports False for every instance.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Uses UniqueDescription, so string formatting shows the name and EDI code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region "Base Business Class - Properties & Methods"

    ''' <summary>
    ''' Joins name and EDI code. The buffer is still empty at the first length test, so nothing
    ''' precedes the name; the second test adds ", " only when the name was non-empty. Name "Blue"
    ''' with code "B1" gives "Blue, B1"; name "Blue" with an empty code gives "Blue, "; an empty
    ''' name gives just the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim mySB As New StringBuilder
            If mySB.Length > 0 Then
                mySB.Append(", ")
            End If
            mySB.Append(Me.ShippingCompanyName)
            If mySB.Length > 0 Then
                mySB.Append(", ")
            End If
            mySB.Append(Me.EdiCode)

            Return mySB.ToString

        End Get
    End Property
    ''' <summary>
    ''' Specified the display field name to use when searching within UIFindForm.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the primary key field name.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The same key column serves as ValueMember, so list controls bind their selected
            ' value to the record Id.
            Return FieldNames.ShippingCompanyId
        End Get
    End Property

    ''' <summary>
    ''' Returns field to use when populating ListControls
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ShippingCompanyId
        End Get
    End Property

    ''' <summary>
    ''' Returns field to use when populating ListControls
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Specified table name represents.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes the base value through unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Primary Key.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as boxed Integer 0, the same value an unsaved row holds through
            ' its column default, so callers test for 0 rather than DBNull.
            If IsDBNull(mDataRow(FieldNames.ShippingCompanyId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ShippingCompanyId)
            End If
        End Get
        Set(ByVal value As Object)

            ' Nothing and DBNull both store DBNull; any other value is handed to the Integer
            ' column, and the DataRow throws when it cannot convert it.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ShippingCompanyId) = DBNull.Value

            Else
                mDataRow(FieldNames.ShippingCompanyId) = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' The attributes describe the column for data-annotation validation and UI, at most 50
    ''' characters and required, separately from ValidateRecord's own empty check.
    ''' </summary>
    <RadPropertyKey(ShippingCompany.TABLE_NAME, ShippingCompany.FieldNames.ShippingCompanyName)>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    <DisplayName("Name")>
    Public Property ShippingCompanyName() As String
        Get
            Return mDataRow(ShippingCompany.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)

            ' VB's Trim returns an empty string for Nothing, so this setter never stores Nothing,
            ' and surrounding spaces are dropped before the uniqueness check compares names.
            mDataRow(ShippingCompany.DISPLAY_FIELDNAME) = Trim(value)

        End Set
    End Property
    <RadPropertyKey(ShippingCompany.TABLE_NAME, ShippingCompany.FieldNames.EdiCode)>
    <StringLength(20)>
    <DisplayName("EDICode")>
    Public Property EdiCode() As String
        Get
            Return mDataRow(ShippingCompany.FieldNames.EdiCode)
        End Get
        Set(ByVal value As String)

            ' Trimmed on the way in, so a code of " B1 " is stored, saved and matched as "B1".
            mDataRow(ShippingCompany.FieldNames.EdiCode) = Trim(value)

        End Set
    End Property
    <RadPropertyKey(ShippingCompany.TABLE_NAME, ShippingCompany.FieldNames.DeletedDate)>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(ShippingCompany.FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)

            ' Nothing for a Date is Date.MinValue, so both Nothing and MinValue are stored as the
            ' empty-date marker.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment: any date other than the empty
            ' marker flags the record deleted, and assigning the marker clears the flag, which
            ' ReActivateRecord relies on.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)

            mDataRow(ShippingCompany.FieldNames.DeletedDate) = value

        End Set
    End Property
    <RadPropertyKey(ShippingCompany.TABLE_NAME, ShippingCompany.FieldNames.CreatedDateTime)>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row not filled from the database can
            ' hold DBNull; that case reads as Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow(ShippingCompany.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(ShippingCompany.FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
    ''' <summary>
    ''' HiddenInput keeps the stamp in rendered forms so it travels back with the posted record.
    ''' </summary>
    <RadPropertyKey(ShippingCompany.TABLE_NAME, ShippingCompany.FieldNames.ConcurTimeStamp)>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, which is also what a new record carries until its first
            ' insert returns a stamp.
            If IsDBNull(mDataRow(ShippingCompany.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(ShippingCompany.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())

            mDataRow(ShippingCompany.FieldNames.ConcurTimeStamp) = value

        End Set
    End Property

    ''' <summary>
    ''' Start a new empty record and give initial values to properties where necessary.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Flags the record as new with OldId 0, so the next local save builds an INSERT and the
        ' timestamp check looks up Id 0.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The fresh row comes from CreateDataRow with the defaults set in mDataTableInit; the two
        ' assignments below fill the columns that need values at run time.
        mDataRow = Me.CreateDataRow

        ' Set from the local clock; CreatedDateTime is not in the INSERT column list, so this
        ' value is only held in memory.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Start a new cloned record.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every other column of the current row, including the old ConcurTimeStamp; the
        ' insert sends the stamp parameter as output only, so the copied stamp is never compared
        ' and is replaced after saving.
        mbIsNew = True
        OldId = 0

        ' Key 0 is the value OpenRecord refuses and the INSERT replaces with SCOPE_IDENTITY().
        mDataRow(FieldNames.ShippingCompanyId) = 0

    End Sub

    ''' <summary>
    ''' Returns whether a record exists retrieved by FilterArguments.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Passes through to the base; the key, name and name-and-code overloads all end here.
        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Returns whether a record exists retrieved by its primary key(s).
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key cannot match and returns False without a query.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            .ClearFilterParameters()

            ' Assigning to an Integer property converts implicitly: Nothing becomes 0 and a
            ' non-numeric string throws InvalidCastException.
            .Id = value
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Initialise all missing columns with default values for a DataRow.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway ShippingCompany sharing mSysArgs and mDbTransaction supplies a blank row
        ' with this class's column types and defaults as the template.
        Dim newRow As DataRow = New ShippingCompany(mSysArgs, mDbTransaction).mDataTable.NewRow

        ' Hands the caller's row, the template and the full field list to the base overload.
        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Get Rec Id using code.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup, typing the returned key as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns all field names.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' The same six names in the same order in which mDataTableInit creates the columns.
        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' Open a record retrieved by its primary key.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so a missing key also gets this warning; a non-numeric value
        ' throws before any query.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        ' Goes through this class's override, which defers to the base.
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Open a record retrieved by criteria specified in FilterArguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Clears the defaults, then opens the record whose name and EDI code both equal the arguments.
    ''' </summary>
    Public Function OpenRecordByShippingCompanyNameEdiCode(ByVal shippingCompanyName As String, ByVal ediCode As String) As IMethodResult
        Dim filterArgs = New FilterArguments

        With filterArgs

            .ClearFilterParameters()

            .ShippingCompanyName = shippingCompanyName
            .EdiCode = ediCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same pair of conditions as ValidateRecordUsingDatabase, but without excluding the current
    ''' Id, so it also finds the record this object holds.
    ''' </summary>
    Public Function RecordExistsForShippingCompanyNameEdiCode(ByVal shippingCompanyName As String, ByVal ediCode As String) As Boolean
        Dim filterArgs = New FilterArguments

        With filterArgs

            .ClearFilterParameters()

            .ShippingCompanyName = shippingCompanyName
            .EdiCode = ediCode
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Save information to Database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Return IMethodResult.MethodResultStatus.Error to indicate an ERROR has occured.</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Save information to Database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Return IMethodResult.MethodResultStatus.Error to indicate an ERROR has occured.</remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Win and Web clients hand the whole save to DalvaVanProvider, and none of the
        ' validation below runs in this class for them. Other client types validate and write
        ' here.
        Dim myMethodResult As IMethodResult = New MethodResult
        ' Chosen before any work so one action value drives both broadcasting and SaveRecordAudit:
        ' New for an unsaved record, Update otherwise.
        Dim mSoftAction As IObjectEvents.zalbeRexAction = Nothing
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        '############################################################################
        '// Raise Pre-Save Event

        If Me.mbIsNew Then
            mSoftAction = IObjectEvents.zalbeRexAction.New
        Else
            mSoftAction = IObjectEvents.zalbeRexAction.Update
        End If

        '############################################################################
        '// Validate Object 

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient

                ' The provider fills mr.ErrorMessage, and its result is used directly as the If
                ' condition, so any value converting to True, such as a non-zero count, means
                ' success.
                Dim mr As New MethodResult

                Dim iRowsAffected = Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage)

                If iRowsAffected Then
                    If broadCastEvents Then
                        ' Broadcasts Me.ID, so it reports whatever key the provider left on this
                        ' object.
                        Me.Broadcast(mSoftAction, Me.ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Else
                    ' Failure is reported as ErrorsReturned, with the message the provider put
                    ' into mr.
                    mr.Result = IMethodResult.MethodResultStatus.ErrorsReturned
                End If

                Return mr

            Case Else
                '#################################################################################
                '// Verify object has passed validation checks before attempting to save to Database.

                Me.ReOpenRequired = False  '//  Calling Validate Record can affect the Recalc Field ---v

                ' Field checks run first and database checks append to the same list, so all
                ' problems come back together in one MethodResult.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    '//  Object has FAILED validation checks.
                    Return New MethodResult(errors)

                ElseIf Not Me.HasChanges Then
                    ' A valid but unchanged record returns Success without touching the database,
                    ' so no new stamp or audit entry is produced.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Else
                    '####################################################################
                    '// SAVE Shipping Company Record to Database.
                    Try
                        ' Both the command choice and bIsInsert come from mbIsNew here, so the
                        ' parameter directions match the SQL.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

                        Dim iRowsAffected As Integer = Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                        ' The UPDATE's WHERE also requires the stored ConcurTimeStamp, so a row
                        ' changed elsewhere since loading matches zero rows; ReOpenRequired then
                        ' tells the caller to reload before retrying.
                        If iRowsAffected = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
                        End If

                        '############################################################################################
                        '// Update DataRow with new record Id (Primary Key) and ConcurrencyId columns as necessary.

                        If Me.mbIsNew Then
                            ' For an insert, ReturnId holds SCOPE_IDENTITY() from the batch and
                            ' becomes the record's key.
                            mDataRow(FieldNames.ShippingCompanyId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        ' The field-name constant is non-empty, so this copy runs for both inserts
                        ' and updates, keeping the in-memory stamp equal to the table's for the
                        ' next update's WHERE.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        '//  Save audit information if necessary.
                        SaveRecordAudit(mSoftAction)

                        ' Accepting changes only after the key and stamp are written back leaves
                        ' the row with no pending changes until it is edited again.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Me.Broadcast(mSoftAction, Me.ID)
                        End If
                        ' OldId moves to the saved key only after success, so a failed insert
                        ' still has OldId 0 and a later update targets the new key.
                        Me.OldId = Me.ID
                        mbIsNew = False

                        myMethodResult.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception, including one from ExecuteNonQuery, leaves mbIsNew and
                        ' OldId as they were.
                        myMethodResult = New MethodResult("Error Saving Shipping Company", ex)

                    End Try

                End If

                Return myMethodResult
        End Select

    End Function

    ''' <summary>
    ''' For local clients, each checked value leads to a RecordExists call on a freshly cleared
    ''' filter, and when that returns False a new empty record is added and saved without
    ''' broadcasting. Each unchecked value whose Id exists is deleted with EnforceDelete set. The
    ''' first non-success result stops the work and is returned.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient

                Dim mr As New MethodResult

                ' The provider performs the whole operation and fills mr.ErrorMessage; its result
                ' is tested the same way as in SaveRecord.
                Dim iRowsAffected = Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage)

                If iRowsAffected Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ErrorsReturned
                End If

                Return mr

            Case Else

                Dim iParentId = CInt(parentId)

                Dim myFilter As New FilterArguments

                With myFilter

                    For i As Integer = 0 To checkedValues.Length - 1

                        Dim checkedId = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        If Me.RecordExists(myFilter) Then
                            '// Already Exists in Database
                        Else
                            '// Doesn't exist so create record
                            Me.AddNew()

                            ' Saved with broadcasting off; a failure returns at once, leaving
                            ' items handled earlier already saved.
                            Dim mResult = Me.SaveRecord(False)
                            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1

                        Dim uncheckedId = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        ' Clearing comes first so the Id condition is the only filter for this
                        ' item.
                        .Id = uncheckedId
                        If Me.RecordExists(myFilter) Then
                            '// Record Exists so lets delete it.
                            Me.EnforceDelete = True
                            ' EnforceDelete stays True on this instance after the loop, and
                            ' DeleteRecord reads it on later calls.
                            Dim mResult As IMethodResult = Me.DeleteRecordsByFilterArguments(myFilter, False, True)
                            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mResult
                            End If
                        End If
                    Next

                    ' Reached only when every item succeeded, including when both arrays are
                    ' empty.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End With
        End Select
    End Function

    ''' <summary>
    ''' Check if object has been updated
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, then adds the shared parameters; bIsInsert only decides
    ''' the timestamp parameter's direction.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Create and return an SqlDbCommand object used for inserting information to current table.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As New StringBuilder

        '###################################################################################################################
        '// Return Record Id and ConcurTimestamp if necessary.
        mySql.Append("INSERT INTO [dbo].[ShippingCompany](")
        ' Only name, EDI code and DeletedDate are written; the key, ConcurTimeStamp and
        ' CreatedDateTime are left to the database.
        mySql.Append(FieldNames.ShippingCompanyName)
        mySql.Append(", ")
        mySql.Append(FieldNames.EdiCode)
        mySql.Append(", ")
        mySql.Append(FieldNames.DeletedDate)
        mySql.Append(") VALUES(")
        ' The placeholders match the FieldNames constants that
        ' SaveRecordDbCommandCreateAddParameters uses as parameter names.
        mySql.Append(" @ShippingCompanyName")
        mySql.Append(", @EDICode")
        mySql.Append(", @DeletedDate")
        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() gives the key created by
        ' this INSERT, and the new row's stamp is read into the output parameters.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShippingCompany] WHERE ShippingCompanyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySql.ToString)

    End Function

    ''' <summary>
    ''' Create and return an SqlDbCommand object used for updating information to current table.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As New StringBuilder, myDbCommand As DbCommand

        '###################################################################################################################
        '// Return ConcurTimestamp and RecordId if necessary.

        mySql.Append("UPDATE [dbo].[ShippingCompany] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet.
        mySql.Append(SaveRecordUpdateSQLGet)
        ' Matches on OldId and the caller's stamp; for key 7 with a stamp that has since changed
        ' in the table, no row is updated and SaveRecord reports RecordChangedByAnotherUser.
        mySql.Append(" WHERE ShippingCompanyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' ReturnId is set to the key so the output is filled for updates too; the stamp is reread
        ' whether or not the update matched.
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShippingCompany] WHERE ShippingCompanyId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(mySql.ToString)
        ' WhereId is OldId, not ID, so the key that was loaded is the one updated even if ID is
        ' changed on the object.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The three values come through the property getters, so name and code are already
        ' trimmed.
        myDb.AddInParameter(myDbCommand, FieldNames.ShippingCompanyName, DbType.String, Me.ShippingCompanyName)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiCode, DbType.String, Me.EdiCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' Added on the SqlCommand directly to set its direction and fixed size; the cast throws
        ' InvalidCastException if the Database yields another command type.
        Dim concurParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Insert: output only, filled by the batch's SELECT.
            concurParameter.Direction = ParameterDirection.Output
        Else
            ' Update: carries the loaded stamp into the WHERE and returns the refreshed one.
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = Me.ConcurTimeStamp
        End If

        ' Declared for both commands; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validate record prior to attempted save.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Only the name is required and the EDI code may stay empty; because the setter trims, a
        ' name of only spaces also fails.
        Dim errors As New List(Of IValidateRecordResult)

        '########################################################################################
        '// Validate whether object can be saved to Database.

        If String.IsNullOrEmpty(Me.ShippingCompanyName) Then
            errors.Add(New ValidateRecordResult(ShippingCompany.DISPLAY_FIELDNAME, "Name must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Run database checks required to validate database update/insert.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness count is skipped only for a new record with SkipDbUniquesness set; the
        ' timestamp check below runs in every case.
        If Not (Me.SkipDbUniquesness And Me.IsNew) Then
            '// Ensure record does not already exist in Database.
            '#################################################################
            Dim filterArgs As New ShippingCompany.FilterArguments

            ' This filter is not cleared, so the constructor's default DeletedDate parameter is
            ' part of the count alongside the three conditions set here.
            With filterArgs
                .ShippingCompanyName = Me.ShippingCompanyName
                .EdiCode = Me.EdiCode
                ' Excludes the record itself: a new record has Id 0, so every existing row with
                ' the same name and code counts, while when editing record 7 only other rows do.
                .Id("<>") = Me.ID

                Dim iCount As Integer
                ' The WHERE built from filterArgs is joined to this COUNT query.
                Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" + FieldNames.ShippingCompanyId + ") AS Tally FROM [dbo].[ShippingCompany] ")
                    ' A missing result defaults to 0, which passes.
                    iCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using

                If iCount > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.ShippingCompanyId, "Record already exists. " +
                                                        "Note: Check for any deleted record(s) which " +
                                                        "may conflict and reactivate if necessary."))
                End If
            End With

        End If

        ' Also runs for new records, where OldId is 0.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Compares this object's ConcurTimeStamp with the stored row for OldId through the base filter
    ''' overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The constant is non-empty, so the lookup always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            .ClearFilterParameters()

            ' OldId is used so the check targets the row as it was loaded.
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp

            Return IsTimeStampCurrent(filterArgs)

        End With

    End Function

    ''' <summary>
    ''' Delete Shipping Company Record.
    ''' </summary>
    ''' <param name="value">Primary key.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim myMethodResult As Torvovia.Interfaces.IMethodResult

        ' Equals on a boxed value matches only an Integer 0; a zero of another type continues to
        ' the branches below.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " + Me.ClassNameAsWords + " & record where " + FieldNames.ShippingCompanyId + " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient

                Dim mr As New MethodResult

                ' The provider also receives EnforceDelete, and fills mr.ErrorMessage on failure.
                Dim iRowsAffected = Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage)
                If iRowsAffected Then
                    If broadCastEvents Then
                        ' Broadcasts the key passed in, which need not be the record this object
                        ' holds.
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Else
                    mr.Result = IMethodResult.MethodResultStatus.ErrorsReturned
                End If
                myMethodResult = mr

            Case Else

                '##############################################################
                '// Do we need to check any criteria prior to record delete.
                Try '//  Delete Record from Database.
                    ' Loads the record into this instance, replacing whatever it held, so its
                    ' DeletedDate can be checked; AndAlso means GetServerDate is read only when
                    ' the open succeeded.
                    myMethodResult = Me.OpenRecord(value)
                    '//  Is the current customer has been deleted (I know it sounds a little strange).
                    '//  I'm enforcing the delete as the record has already been deleted.
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        '//  No harm in silently processing again (deleting an already deleted record) when delete is not enforced.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' A failed open, such as no matching key, is returned unchanged.
                    If Not (myMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                        Return myMethodResult
                    End If

                    ' ignoreWarnings is passed as True whatever the caller gave, so warnings never
                    ' block this path.
                    myMethodResult = Me.DeleteRecordOK(value, True)
                    If Not (myMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                        Return myMethodResult
                    End If

                    ' CInt(value) needs a numeric key; DeleteChildren here removes nothing and
                    ' returns Success.
                    myMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not (myMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                        Return myMethodResult
                    End If

                    Dim filterArgs As New ShippingCompany.FilterArguments

                    With filterArgs
                        ' Cleared so the delete command's filter is the key alone.
                        .ClearFilterParameters()

                        .Id = CInt(value)

                        Using myDbCommand = CreateDeleteDbCommand(filterArgs)    '//  Delete Record.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using

                    End With

                    ' Set only after the command ran without throwing.
                    RecordIsDeleted = True

                    '//  Delete audit information if necessary.
                    DeleteRecordAudit()

                    '#################################################################################
                    '// Broadcast ObjectDeleted Event

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    myMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException whose Number equals this constant is reported
                    ' with the foreign-key constraint message; every other exception is
                    ' wrapped in the general delete error.
                    If TypeOf ex Is SqlException Then

                        Const SqlErrorNumber_CannotDeleteDueToConstraint As Integer = 547

                        If CType(ex, SqlException).Number = SqlErrorNumber_CannotDeleteDueToConstraint Then
                            ' CoreApplication builds the constraint text from the server message,
                            ' and the exception stays on the result.
                            myMethodResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            Return myMethodResult
                        End If

                    End If

                    ' Other failures keep the server message in the text and the exception on the
                    ' result.
                    myMethodResult = New MethodResult("Error Deleting 'Shipping Company' Record: " + ex.Message, ex)
                End Try

        End Select

        Return myMethodResult
    End Function

    ''' <summary>
    ''' Provider clients get the provider's verdict, with error and warning text written into the
    ''' result. Local clients run no checks here: the new result's own messages decide,
    ''' ignoreWarnings returns a fresh Success, and otherwise the result is switched to Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        '##############################################################
        '// Do you need to check any criteria prior to record delete.

        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Warning
                End If

                Return myMethodResult

            Case Else
                Dim sClassNameAsWords = Me.ClassNameAsWords

                If Len(myMethodResult.ErrorMessage) > 0 Then
                    Return myMethodResult

                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ElseIf Len(myMethodResult.WarningMessage) > 0 Then
                    Return myMethodResult

                End If

                myMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Return myMethodResult
        End Select

    End Function

    ''' <summary>
    ''' Hands the base a new ShippingCompany built from mSysArgs alone, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ShippingCompany(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' Not cleared, so the constructor's default DeletedDate parameter is the only condition
        ' passed.
        Dim filterArgs As New ShippingCompany.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Delete any dependent child records when deleting current record.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' No child records are deleted here, so DeleteRecord always gets Success from this step.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Shipping Company", ex)
        End Try

    End Function

    ''' <summary>
    ''' Get Delete Filter Arguments depending on enforce delete flag
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' The constructor's default DeletedDate parameter is cleared away only when EnforceDelete
        ' is set; otherwise it stays on the filter.
        Dim myFilter As New FilterArguments

        If Me.EnforceDelete Then
            myFilter.ClearFilterParameters()
        End If

        Return myFilter
    End Function

    ''' <summary>
    '''     ReActivates the record.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is non-empty, so reactivation always proceeds.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance in the same transaction does the reopen and save, leaving this
        ' object's loaded row untouched.
        Dim myShippingCompany As New ShippingCompany(mSysArgs, mDbTransaction)
        Dim mResult As IMethodResult
        Dim oldDeletedDate As Date

        mResult = myShippingCompany.OpenRecord(value)
        If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
            ' Failures surface as an ApplicationException carrying the result's error text rather
            ' than as a returned result.
            Throw New ApplicationException(mResult.ErrorMessage)
        End If

        '//  Get date with offset to ensure all child records are reactivated.
        oldDeletedDate = myShippingCompany.DeletedDate.AddMinutes(-1)
        ' The deleted date was captured one minute earlier above (10:30 becomes 10:29) before this
        ' assignment, which also clears RecordIsDeleted through the setter.
        myShippingCompany.DeletedDate = Constants.EmptyDateValue
        ' If the save fails, an ApplicationException is thrown and child reactivation is skipped.
        mResult = myShippingCompany.SaveRecord()

        If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mResult.ErrorMessage)
        End If

        '//  Reactivate child records
        ReActivateChildRecords(value, oldDeletedDate)
    End Sub

    ''' <summary>
    '''     ReActivates the record.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate">The original deleted date, date with offset of a minute to ensure all relevant records are reactivated.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Fetch list of records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShippingCompanys() As IQueryable(Of ShippingCompany)
        ' A real filter object is passed, so the constructor's default DeletedDate parameter
        ' applies, unlike ListAsShippingCompanys.
        Return ShippingCompanys(New ShippingCompany.FilterArguments)

    End Function

    ''' <summary>
    ''' Fetch list of records.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShippingCompanys(ByVal filterArgs As IFilterArguments) As IQueryable(Of ShippingCompany)
        Dim myList As New List(Of ShippingCompany)
        Dim mySql As String

        ' The column list matches mDataTableInit, so OpenRecordByDataRow can fill each object from
        ' a row of this result.
        mySql = "SELECT " _
            & " ShippingCompanyId, " _
            & ShippingCompany.DISPLAY_FIELDNAME + ", " _
            & "EDICode, " _
            & "DeletedDate, " _
            & "CreatedDateTime, " _
            & "ConcurTimeStamp" _
            & " FROM [dbo].[ShippingCompany]"

        ' No trailing SQL; the WHERE comes from filterArgs.
        Dim mySQLEnd As String = String.Empty

        Dim myDt As DataTable

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, mySql, mySQLEnd)
            myDt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Each row becomes its own object sharing mSysArgs and mDbTransaction.
        For Each r As DataRow In myDt.Rows
            Dim myObject As ShippingCompany
            myObject = New ShippingCompany(Me.mSysArgs, Me.mDbTransaction)

            myObject.OpenRecordByDataRow(r)
            myList.Add(myObject)

        Next

        ' Built in memory, so LINQ applied to the IQueryable runs over the loaded objects, not as
        ' SQL.
        Return myList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns a list as a datatable.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ShippingCompany.FilterArguments)

    End Function

    ''' <summary>
    ''' Returns a list as a datatable.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                ' Provider clients return here, before OptionalStringArgument is checked.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Dim mySql, myStart, myEnd, myAlias As String
        Select Case filterArgs.OptionalStringArgument
            ' Only the empty variant exists; any other value throws SystemException.
            Case ""
                mySql = LIST_SQL
                ' myStart carries the ORDER BY text to CreateCommand.
                myStart = LIST_SQL_ORDER_BY
                myAlias = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' WHERE text built from the filter's parameters.
        myEnd = Data.CreateWhereFromArrayList(filterArgs)

        Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myEnd, myStart, myAlias)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

        Return dt

    End Function

    ''' <summary>
    ''' Returns a datatable suited for populating a combobox control.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ShippingCompany.FilterArguments)

    End Function

    ''' <summary>
    ''' Returns a datatable suited for populating a combobox control.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySql As String, myStart As String, myEnd As String, myAlias As String

        ' This override has no client-type branch; the query is built here for every client.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myAlias = ""
                myStart = ""
                ' The aliases ID and Name are the column names combo bindings see.
                mySql = "SELECT " _
                & " [dbo].[ShippingCompany].ShippingCompanyId As [ID], " _
                & "[dbo].[ShippingCompany].ShippingCompanyName AS [Name]" _
                & " FROM [dbo].[ShippingCompany]"

                ' Replaces the empty myStart set above with ordering by name.
                myStart = " ORDER BY " _
                & "[dbo].[ShippingCompany].ShippingCompanyName ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        myEnd = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySql, myEnd, myStart, myAlias)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Checks the same name-and-code pair that ValidateRecordUsingDatabase counts in the
        ' database, after mapping the names through GetMappedFieldNames.
        Dim UniqueFields() As String = {FieldNames.ShippingCompanyName, FieldNames.EdiCode}

        UniqueFields = GetMappedFieldNames(UniqueFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, UniqueFields)

    End Function

    ''' <summary>
    ''' Returns a datatable used by UI Grid programming.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' Passes an empty ORDER BY text to the two-argument overload.
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Returns a datatable used by UI Grid programming.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <param name="orderBySql">Order by Sql</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New ShippingCompany.FilterArguments()
        End If

        ' Adds Id > 0 to the caller's own filter object, so rows with key 0 never appear; the cast
        ' throws InvalidCastException for filter types other than ShippingCompany.FilterArguments.
        CType(filterArgs, ShippingCompany.FilterArguments).Id(">") = 0

        Dim mySql As String, myStart As String, myEnd As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' Grid column aliases; ConcurTimeStamp is included so each row carries its stamp.
                mySql = "SELECT " _
                       & "[dbo].[ShippingCompany].ShippingCompanyId AS [ID], " _
                       & "[dbo].[ShippingCompany].ShippingCompanyName AS [Name], " _
                       & "[dbo].[ShippingCompany].EDICode AS [EDICode], " _
                       & "[dbo].[ShippingCompany].DeletedDate AS [Deleted Date], " _
                       & "[dbo].[ShippingCompany].ConcurTimeStamp AS [Concur Time Stamp]" _
                       & " FROM [dbo].[ShippingCompany] "

                myStart = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myEnd = Data.CreateWhereFromArrayList(filterArgs)

        ' myStart is empty and orderBySql is the caller's ordering.
        Return Me.FetchList(filterArgs, mySql, myEnd, orderBySql, myStart)

    End Function

    ''' <summary>
    ''' Returns a DataSet.
    ''' </summary>
    ''' <param name="fetchName">Fetch Name</param>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient
                ' Provider clients get the provider's DataSet; local clients always reach the
                ' SystemException, since no fetch name has a case.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Perform a custom method and populate parameters required.
    ''' </summary>
    ''' <param name="methodName">Method Name</param>
    ''' <param name="szData">Data to pass as a string</param>
    ''' <param name="errmsg">Return Error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient
                ' No method names are handled locally, so local clients always get False with
                ' errmsg set.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        'must do any custom processing required for theFetchName
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Perform a custom FetchName Operation and populate parameters required.
    ''' </summary>
    ''' <param name="fetchName">FetchName Name</param>
    ''' <param name="dsData">Data to pass as a string</param>
    ''' <param name="errMsg">Return Error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet,
                                                                ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient,
                ISystemArguments.ClientTypeIndex.WebClient
                ' Same pattern as the string overload: only provider clients can succeed.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        'must do any custom processing required for theFetchName
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns a List of ShippingCompanys records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsShippingCompanys() As List(Of ShippingCompany)
        ' Passes Nothing as the filter, so no FilterArguments object, and none of its default
        ' parameter, is involved.
        Return ListAsShippingCompanys(Nothing)

    End Function

    ''' <summary>
    ''' Returns a List of ShippingCompanys records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsShippingCompanys(ByVal filterArgs As IFilterArguments) As List(Of ShippingCompany)
        Dim myList As New List(Of ShippingCompany)
        Dim mySql As String
        mySql = "SELECT " _
                    & " ShippingCompanyId, " _
                    & ShippingCompany.DISPLAY_FIELDNAME + ", " _
                & "EDICode, " _
                & "DeletedDate, " _
                & "CreatedDateTime, " _
                & "ConcurTimeStamp" _
                & " FROM [dbo].[ShippingCompany]"

        Dim mySQLEnd As String = String.Empty

        Dim myDt As DataTable

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, mySql, mySQLEnd)
            myDt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each r As DataRow In myDt.Rows
            Dim myObject As ShippingCompany

            myObject = New ShippingCompany(Me.mSysArgs, Me.mDbTransaction)

            myObject.OpenRecordByDataRow(r)
            myList.Add(myObject)
        Next

        ' Returns the List itself, unlike ShippingCompanys, which wraps an array as IQueryable.
        Return myList

    End Function
    ''' <summary>
    ''' Fetch list of records.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShippingCompanysByDeletedDate(ByVal value As Date) As IQueryable(Of ShippingCompany)
        '########################################################################################
        '// Setup filter arguments.
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            ' ">=" picks records whose DeletedDate is on or after value; the filter is not
            ' cleared, so the constructor's default DeletedDate parameter is combined with it.
            .DeletedDate(">=") = value
        End With
        '########################################################################################
        Return ShippingCompanys(filterArgs)

    End Function
    ''' <summary>
    ''' Returns a list as a datatable.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        '########################################################################################
        '// Setup filter arguments.
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            ' Same DeletedDate filter, returned through ListAsDataTable, so provider clients are
            ' served by the provider.
            .DeletedDate(">=") = value
        End With
        '########################################################################################
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Returns a List of ShippingCompanys records.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsShippingCompanysByDeletedDate(ByVal value As Date) As List(Of ShippingCompany)
        '########################################################################################
        '// Setup filter arguments.
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            ' Same DeletedDate filter, loaded as a List of objects.
            .DeletedDate(">=") = value
        End With
        '########################################################################################
        Return ListAsShippingCompanys(filterArgs)

    End Function
    ''' <summary>
    ''' Returns a datatable suited for populating a combobox control.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        '########################################################################################
        '// Setup filter arguments.
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            ' Same DeletedDate filter, through the combo query ordered by name.
            .DeletedDate(">=") = value
        End With
        '########################################################################################
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Returns record count.
    ''' </summary>
    ''' <param name="value">DeletedDate.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        '########################################################################################
        '// Setup filter arguments.
        Dim filterArgs As New ShippingCompany.FilterArguments

        With filterArgs
            ' Same DeletedDate filter, counted by the base RecordCount.
            .DeletedDate(">=") = value
        End With
        '########################################################################################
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
    ''' Common function called by all constructors.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base runs first; then the display name and UsesDeletedDate are set, whichever
        ' constructor was used.
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "Private Properties"

    Public Overrides Function GetOpenRecordSelect() As String

        ' Same columns in the same order as FieldNames.OpenRecordSelect and mDataTableInit; a new
        ' column must be added to all three and to the list queries.
        Dim mySql As String = "SELECT " _
               & " ShippingCompanyId, " _
               & "ShippingCompanyName, " _
               & "EDICode, " _
               & "DeletedDate, " _
               & "CreatedDateTime, " _
               & "ConcurTimeStamp" _
               & " FROM [dbo].[ShippingCompany]"

        Return mySql

    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Copies the current row into a dictionary through the base helper.
            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first, so a fresh object can be filled from a dictionary.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key, so a later UPDATE and timestamp check target it.
            Me.OldId = Me.ID
            ' Key 0 marks the incoming data as unsaved; any other key marks an existing row.
            Me.mbIsNew = CInt(mDataRow(ShippingCompany.FieldNames.ShippingCompanyId)) = 0
            ' Deleted state follows DeletedDate, by the same rule as the property setter.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Initialise DataTable to store record information.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        'Here we initialise the mDataTable which will store our record's data
        mDataTable = New DataTable

        ' Column order and types must match FieldNames.ToArray and the SELECT lists. The key
        ' defaults to 0 and the strings to "", so new rows read as unsaved with empty text, and
        ' DeletedDate defaults to the empty marker.
        With mDataTable
            '//  Primary Key
            .Columns.Add(New DataColumn(ShippingCompany.FieldNames.ShippingCompanyId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(ShippingCompany.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(ShippingCompany.FieldNames.EdiCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(ShippingCompany.FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default: CreatedDateTime stays DBNull until set, which its property getter
            ' handles.
            .Columns.Add(New DataColumn(ShippingCompany.FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(ShippingCompany.FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Opens by name alone after clearing the defaults; the EDI code is not considered.
    ''' </summary>
    Public Function OpenRecordByShippingCompanyName(ByVal shippingCompanyName As String) As IMethodResult
        Dim filterArgs = New FilterArguments

        With filterArgs

            .ClearFilterParameters()

            .ShippingCompanyName = shippingCompanyName
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Name-only counterpart of RecordExistsForShippingCompanyNameEdiCode.
    ''' </summary>
    Public Function RecordExistsForShippingCompanyName(ByVal shippingCompanyName As String) As Boolean
        Dim filterArgs = New FilterArguments

        With filterArgs

            .ClearFilterParameters()

            .ShippingCompanyName = shippingCompanyName

        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the sysArgs argument and no transaction rather than mSysArgs and mDbTransaction. The
    ''' filter is not cleared, so the constructor's default DeletedDate parameter joins the EDI code
    ''' condition in the WHERE.
    ''' </summary>
    Public Function GetShippingCompanyIdfromEDICode(ByVal sysArgs As ISystemArguments, ByVal EDICode As String) As String
        Dim mySql As String = "SELECT ShippingCompanyId from [dbo].ShippingCompany"
        Dim filterArgs As New ShippingCompany.FilterArguments

        ' AnsiString sends the code as a non-Unicode parameter.
        filterArgs.AddParameter(TABLE_NAME, FieldNames.EdiCode, DbType.AnsiString, EDICode, "=")

        ' The WHERE is built from the filter's parameter list.
        Dim myEnd As String = Data.CreateWhereFromArrayList(filterArgs.FilterParameters)

        Using myDbCommand As DbCommand = Data.CreateCommand(sysArgs, Nothing, filterArgs, mySql, myEnd, String.Empty, String.Empty)
            ' With no match the default String.Empty comes back; the key is returned as text.
            Return Data.ExecuteScalar(Of String)(sysArgs, myDbCommand, String.Empty).ToString
        End Using

    End Function

#End Region

#Region "Fields"

    ''' <summary>
    ''' Column-name constants shared by the properties, filters, SQL parameters and DataTable.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id aliases ShippingCompanyId, so FilterArguments.Id and the key property refer to the
        ''' same column.
        ''' </summary>
        Public Const Id As String = FieldNames.ShippingCompanyId
        Public Const ShippingCompanyId As String = "ShippingCompanyId"
        Public Const ShippingCompanyName As String = "ShippingCompanyName"
        ''' <summary>
        ''' The column is spelled EDICode, unlike the property name EdiCode; GetPropertysFieldName
        ''' bridges the two.
        ''' </summary>
        Public Const EdiCode As String = "EDICode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Order matches mDataTableInit; InitDataRow and GetFieldNames use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.ShippingCompanyId,
                                 FieldNames.ShippingCompanyName,
                                 FieldNames.EdiCode,
                                 FieldNames.DeletedDate,
                                 FieldNames.CreatedDateTime,
                                 FieldNames.ConcurTimeStamp
                    }
        End Function
        ''' <summary>
        ''' Mirrors GetOpenRecordSelect's column list.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
                    & " ShippingCompanyId, " _
                    & FieldNames.ShippingCompanyName + ", " _
                & "EDICode, " _
                & "DeletedDate, " _
                & "CreatedDateTime, " _
                & "ConcurTimeStamp" _
                & " FROM [dbo].[ShippingCompany]"
    End Class


#End Region
End Class
