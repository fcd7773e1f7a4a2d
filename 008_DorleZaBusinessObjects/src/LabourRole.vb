' Maps one row of the LabourRole table onto a business object whose values all live in one
' DataRow, and layers filter building, validation, saving, deleting, reactivation and list queries
' over BaseBusinessClass. Most operations first check the client type in the system arguments.
' REST and service clients hand the whole job to DalvaVanProvider, while other clients build
' parameterised SQL and run it through the shared database helpers. A record is either new
' (mbIsNew) or opened, with OldId holding the key it was loaded under. Saves and timestamp checks
' pair OldId with the row's ConcurTimeStamp for optimistic concurrency, and DeletedDate drives
' RecordIsDeleted, reactivation and the list filters.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces


''' <summary>
''' Every typed property reads and writes mDataRow by a column name from FieldNames, so the columns
''' built in mDataTableInit must include each name used here, or the row access fails at run time.
''' </summary>
<DataContract()>
Public Class LabourRole
    Inherits BaseBusinessClass

#Region "Class Filter Code"
    ''' <summary>
    ''' Typed builder for query conditions on the LabourRole table. Each setter records a condition
    ''' through SetFilter with the column's DbType and the operator passed as the property argument,
    ''' and each getter reads the stored value back with the given fallback. For example,
    ''' .Id("&lt;&gt;") = 5 hands SetFilter the operator "&lt;&gt;" and the value 5 for
    ''' LabourRoleId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each new filter starts with the base class's default DeletedDate parameter for this
        ''' table; lookups in this class that want only their own conditions call
        ''' ClearFilterParameters before setting them.
        ''' </summary>
        Public Sub New()

            AddDefaultDeletedDateParameter(LabourRole.TABLE_NAME, FieldNames.DeletedDate)

        End Sub


        ''' <summary>
        ''' Reads back through GetFilterValue with Nothing as the fallback, which for Integer is 0
        ''' when no Id condition has been set.
        ''' </summary>
        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LabourRole.TABLE_NAME, FieldNames.LabourRoleId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.LabourRoleId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property LabourRoleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(LabourRole.TABLE_NAME, FieldNames.LabourRoleCode, "")
            End Get
            Set(value As String)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.LabourRoleCode, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Targets DISPLAY_FIELDNAME, which is the LabourRoleDescription column, so changing the
        ''' display field also changes the column this filter uses.
        ''' </summary>
        Public Property [LabourRoleDescription](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(LabourRole.TABLE_NAME, LabourRole.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(LabourRole.TABLE_NAME, LabourRole.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DefaultRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(LabourRole.TABLE_NAME, FieldNames.DefaultRate, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.DefaultRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(LabourRole.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single operator
        ''' condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(LabourRole.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(LabourRole.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(LabourRole.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary row version; IsTimeStampCurrent sets it together with Id to test
        ''' whether the stored stamp still matches the one held in memory.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(LabourRole.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property PieceRate(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(LabourRole.TABLE_NAME, FieldNames.PieceRate, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.PieceRate, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property [LabourPieceRateTypeId](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LabourRole.TABLE_NAME, FieldNames.LabourPieceRateTypeId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LabourRole.TABLE_NAME, FieldNames.LabourPieceRateTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Gives base-class code a FilterArguments of this nested type, so generic callers also get the
    ''' default DeletedDate parameter from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region " Class Field Name Code "
    ''' <summary>
    ''' Id and LabourRoleId both name the key column. OpenRecordSelect lists the same nine columns
    ''' as ToArray in the same order, and both must stay in step with mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LabourRoleId"
        Public Const LabourRoleId As String = "LabourRoleId"
        Public Const LabourRoleCode As String = "LabourRoleCode"
        Public Const [LabourRoleDescription] As String = "LabourRoleDescription"
        Public Const DefaultRate As String = "DefaultRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        Public Const PieceRate As String = "PieceRate"
        Public Const LabourPieceRateTypeId As String = "LabourPieceRateTypeId"
        Public Const OpenRecordSelect As String = "SELECT  LabourRoleId, LabourRoleCode, LabourRoleDescription, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PieceRate, LabourPieceRateTypeId FROM [dbo].[LabourRole]"

        ''' <summary>
        ''' GetFieldNames and InitDataRow use this as the full column list, CreatedDateTime and
        ''' ConcurTimeStamp included, even though the INSERT command leaves those two out.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {LabourRoleId, LabourRoleCode, LabourRoleDescription, DefaultRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PieceRate, LabourPieceRateTypeId}
        End Function


    End Class
#End Region

#Region " Class Property Filter Aliases "

    ''' <summary>
    ''' Translates a property name from a filter expression into its column name. The key is matched
    ''' under the name "ID", the same as the ID property. Any name not listed throws
    ''' NotSupportedException, so a new property must be added here before it can be used in filter
    ''' expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.LabourRoleId
            Case "LabourRoleCode"
                Return FieldNames.LabourRoleCode
            Case "LabourRoleDescription"
                Return FieldNames.LabourRoleDescription
            Case "DefaultRate"
                Return FieldNames.DefaultRate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PieceRate"
                Return FieldNames.PieceRate
            Case "LabourPieceRateTypeId"
                Return FieldNames.LabourPieceRateTypeId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns a Unique Description for the Data Object.
    ''' </summary>
    ''' <returns>Unique Description</returns>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The result is just LabourRoleCode, already trimmed by its setter. ToString returns this
    ''' value, so anything that displays the object through ToString shows the code and not the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim bfr As New System.Text.StringBuilder

            If bfr.Length > 0 Then
                bfr.Append(", ")
            End If
            bfr.Append(LabourRoleCode)


            Return bfr.ToString

        End Get
    End Property

    ''' <summary>
    ''' Searches go by the code column, ValueMember and PrimaryKeyFieldName name the key, and
    ''' DisplayMember names the description column through DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get

            Return FieldNames.LabourRoleCode

        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.LabourRoleId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.LabourRoleId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return LabourRole.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value the column default gives a new row. Setting Nothing
    ''' or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.LabourRoleId)) Then Return 0
            Return mDataRow.Item(FieldNames.LabourRoleId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.LabourRoleId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.LabourRoleId) = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The setter trims before storing, so "AB  " is kept as "AB". The length limit of 10 comes
    ''' only from the attribute, because ValidateRecord checks just that the code is not empty.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.LabourRoleCode)>
    <DataAnnotations.StringLength(10)>
    <Required(errormessage:="Code is required")>
    Public Property LabourRoleCode() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.LabourRoleCode))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.LabourRoleCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored in the DISPLAY_FIELDNAME column and trimmed on write like the code. A value of only
    ''' spaces therefore becomes empty, and ValidateRecord then rejects it.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.LabourRoleDescription)>
    <DataAnnotations.StringLength(50)>
    <Required(errormessage:="Description is required")>
    Public Property [LabourRoleDescription]() As String
        Get
            Return CStr(mDataRow.Item(LabourRole.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(LabourRole.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' A rate of 0 counts as missing. ValidateRecord compares it with Nothing, which for Decimal is
    ''' 0, so 0.00 fails with the "must be specified" error while 0.01 passes.
    ''' </summary>
    <DisplayName("Default Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DefaultRate)>
    <DataAnnotations.StringLength(12)>
    <Required(errormessage:="Default Rate is required")>
    Public Property DefaultRate() As Decimal
        Get
            Return CDec(mDataRow.Item(FieldNames.DefaultRate))
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item(FieldNames.DefaultRate) = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing (Date.MinValue) is turned into Constants.EmptyDateValue first.
    ''' RecordIsDeleted then follows whether the stored value differs from that empty value, so any
    ''' real date marks the record deleted and Nothing clears the flag.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in this class. AddNew fills it with Date.Now and the INSERT command leaves the
    ''' column out, so this class never writes it to the table. A DBNull value reads as Nothing.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency; DBNull reads as Nothing. SaveRecord overwrites
    ''' it with the stamp returned by the INSERT or UPDATE, so the next save compares against the
    ''' current value.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value() As Byte)
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Piece Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PieceRate)>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property PieceRate() As Boolean
        Get
            Return CBool(mDataRow.Item(FieldNames.PieceRate))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.PieceRate) = value
        End Set
    End Property

    ''' <summary>
    ''' The column default of -1 from mDataTableInit means no type has been chosen. The
    ''' LabourPieceRateType property treats -1 as a blank record, and how ValidateRecord treats -1
    ''' depends on PieceRate.
    ''' </summary>
    <DisplayName("Labour Piece Rate Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.LabourPieceRateTypeId)>
    <DataAnnotations.Required(errormessage:="Labour Piece Rate Type is required")>
    <DataAnnotations.UIHint("DDLLabourPieceRateTypes")>
    <RadListFilter(True, 0)>
    Public Property [LabourPieceRateTypeId]() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.LabourPieceRateTypeId))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.LabourPieceRateTypeId) = value
        End Set
    End Property


    ''' <summary>
    ''' Cache for the related type record. It is created on first access and reused for as long as
    ''' its ID matches LabourPieceRateTypeId.
    ''' </summary>
    Private mLabourPieceRateType As LabourPieceRateType
    ''' <summary>
    ''' When the cached ID differs from the key, a key of -1 blanks the object with AddNew and any
    ''' other key is opened. For example, if the key changes from 3 to 7, OpenRecord(7) runs and the
    ''' same object now holds record 7. A failed open drops the cache and throws, so the next access
    ''' starts over with a fresh instance. The message still reads ClassNameAsWords from the object
    ''' the With block captured before the field was cleared.
    ''' </summary>
    Public ReadOnly Property LabourPieceRateType As LabourPieceRateType
        Get
            If mLabourPieceRateType Is Nothing Then
                mLabourPieceRateType = New LabourPieceRateType(mSysArgs, mDbTransaction)
                mLabourPieceRateType.AddNew()
            End If
            With mLabourPieceRateType
                If CInt(.ID) <> Me.LabourPieceRateTypeId Then
                    If Me.LabourPieceRateTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mtdResult As IMethodResult = .OpenRecord(Me.LabourPieceRateTypeId)
                        If mtdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            mLabourPieceRateType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mtdResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mLabourPieceRateType
        End Get
    End Property

#End Region

#Region "RecordExists"

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Any other value goes through CInt, so a non-numeric
    ''' value throws. The check then runs with only the Id condition, set after
    ''' ClearFilterParameters.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim mFields As New FilterArguments
        With mFields
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(mFields)
    End Function

#End Region

#Region "AddNew"

    ''' <summary>
    ''' Sets the state that SaveRecord reads: mbIsNew makes it build an INSERT, and OldId becomes 0.
    ''' The created time is stamped locally, and DeletedDate is set to the empty value to match
    ''' RecordIsDeleted being False.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every current value but turns the object into a new record with key 0, so the next
    ''' SaveRecord inserts a copy under a new identity. ValidateRecordUsingDatabase will then find
    ''' the original row with the same code unless LabourRoleCode is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.LabourRoleId) = 0

    End Sub

#End Region

#Region "InitDataRow"

    ''' <summary>
    ''' Takes a blank row from a new instance's DataTable so the target row is shaped with this
    ''' class's columns. It then hands both rows and the full field list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = New LabourRole(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

#End Region

#Region "IsPrimaryKey"

    Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return LabourRole.FieldNames.ToArray
    End Function
#End Region

#Region "OpenRecord Functions"
    ''' <summary>
    ''' A value that converts to 0 returns NotFound without a database call, and that includes
    ''' Nothing. A non-numeric value throws from CInt. Anything else becomes a single Id condition
    ''' that is opened through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
        Dim mFields As New FilterArguments
        With mFields
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(mFields)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by exact match on the code, using the same clear-then-set pattern as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByLabourRoleCode(labourRoleCode As String) As IMethodResult
        Dim mFields As New FilterArguments
        With mFields
            .ClearFilterParameters()
            .LabourRoleCode = labourRoleCode
        End With
        Return OpenRecordByFilterArguments(mFields)

    End Function


#End Region

#Region "RecordExistsForXXX Functions"

    ''' <summary>
    ''' Existence test on the code alone. ValidateRecordUsingDatabase uses its own variant that also
    ''' excludes the record's own key.
    ''' </summary>
    Function RecordExistsForLabourRoleCode(labourRoleCode As String) As Boolean
        Dim mFields As New FilterArguments
        With mFields
            .ClearFilterParameters()
            .LabourRoleCode = labourRoleCode
        End With

        Return RecordExists(mFields)
    End Function

#End Region

#Region "SaveData Functions"

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' The Create or Update action is fixed from mbIsNew before any branching, so a broadcast
    ''' reports what this save did. Remote clients pass the whole object to DalvaVanProvider and
    ''' skip local validation. Other clients validate, write, and then refresh the key and timestamp
    ''' from the command's output parameters.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim mtdResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim validationErrors As List(Of IValidateRecordResult)

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Create
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                'Let the web service do all the work.
                'Don't check the TimeStamp here.
                'Don't check the permissions here.
                Dim mtdResultSvc As New MethodResult
                ' The provider fills the error message by reference. The broadcast carries ID as
                ' it stands after the provider call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mtdResultSvc.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    mtdResultSvc.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mtdResultSvc.Result = IMethodResult.MethodResultStatus.OperationFailed
                End If

                Return mtdResultSvc

            Case Else
                ' ReOpenRequired is reset first, so only a concurrency failure in this call leaves
                ' it True. The field rules and database checks run before HasChanges, so an
                ' unedited record must still pass them. Only after that is an unchanged record
                ' reported as saved without writing.
                ReOpenRequired = False
                validationErrors = ValidateRecord()
                ValidateRecordUsingDatabase(validationErrors)
                If validationErrors.Count > 0 Then Return New MethodResult(validationErrors)

                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the UPDATE's WHERE on OldId and the loaded
                    ' timestamp matched nothing, because the stamp changed or the row is gone. The
                    ' record must be reopened before another attempt.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' For an insert, the new identity comes back in the ReturnId output parameter.
                    ' Both commands also return the fresh row version, which is copied into the
                    ' row so the next save's WHERE clause matches.
                    If mbIsNew Then
                        mDataRow.Item(FieldNames.LabourRoleId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The order is audit, then AcceptChanges to clear pending changes, then
                    ' broadcast, and finally OldId and mbIsNew. A second save therefore becomes an
                    ' UPDATE keyed on the key just saved.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    OldId = ID
                    mbIsNew = False
                    mtdResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch myException As Exception
                    ' Any exception becomes a failed result instead of propagating. The row keeps
                    ' its pending changes because AcceptChanges was not reached.
                    mtdResult = New MethodResult("Error Saving Labour Role", myException)
                End Try

                Return mtdResult
        End Select

    End Function

#End Region

#Region "SaveChecklist Functions"

    ''' <summary>
    ''' Remote clients delegate to DalvaVanProvider. Locally, parentId goes through CInt, so a
    ''' non-numeric parent throws before any work. Each checked value is looked up by Id, and when
    ''' none exists AddNew is called and SaveRecord(False) runs without broadcasting. Each unchecked
    ''' value that exists is deleted. The first failure is returned at once, so earlier inserts and
    ''' deletes in the same call remain done.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                    checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                'Let the web service do all the work.
                'Don't check the TimeStamp here.
                'Don't check the permissions here.
                Dim mtdResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                    checkedValues, unCheckedValues, optionalArgument, mtdResult.ErrorMessage) Then
                    mtdResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mtdResult.Result = IMethodResult.MethodResultStatus.OperationFailed
                End If
                Return mtdResult

            Case Else

                'parentId is always an integer
                Dim mParentId As Integer = CInt(parentId)

                Dim mCheckedValue As Integer

                Dim mFields As New FilterArguments

                With mFields
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1
                        mCheckedValue = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id = mCheckedValue
                        If RecordExists(mFields) = False Then
                            AddNew()
                            Dim mtdResult As IMethodResult = SaveRecord(False)
                            If mtdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mtdResult
                            End If
                        End If
                    Next
                    For i = 0 To unCheckedValues.Length - 1
                        mCheckedValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = mCheckedValue
                        If RecordExists(mFields) Then
                            ' EnforceDelete stays True after this loop, which also affects later
                            ' calls on this object that read it, such as GetDeleteFilterArguments
                            ' and DeleteRecord.
                            Me.EnforceDelete = True
                            Dim mtdResult As IMethodResult = DeleteRecordsByFilterArguments(mFields, False, True)
                            If mtdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mtdResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

#End Region

#Region "Overrides - SaveRecord Support"


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice comes from mbIsNew, while the parameter shape comes from
    ''' bIsInsert. SaveRecord passes mbIsNew for both, which keeps the SQL and its parameters in
    ''' agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim bfr As New System.Text.StringBuilder

        bfr.Append("INSERT INTO " & TABLE_NAME & "(")
        bfr.Append(FieldNames.LabourRoleCode)
        bfr.Append(", " & FieldNames.LabourRoleDescription)
        bfr.Append(", " & FieldNames.DefaultRate)
        bfr.Append(", " & FieldNames.DeletedDate)
        bfr.Append(", " & FieldNames.PieceRate)
        bfr.Append(", " & FieldNames.LabourPieceRateTypeId)
        bfr.Append(") VALUES(")
        bfr.Append(" @" & FieldNames.LabourRoleCode)
        bfr.Append(", @" & FieldNames.LabourRoleDescription)
        bfr.Append(", @" & FieldNames.DefaultRate)
        bfr.Append(", @" & FieldNames.DeletedDate)
        bfr.Append(", @" & FieldNames.PieceRate)
        bfr.Append(", @" & FieldNames.LabourPieceRateTypeId)
        bfr.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.LabourRoleId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(bfr.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim bfr As New System.Text.StringBuilder

        bfr.Append("UPDATE " & TABLE_NAME & " SET ")
        bfr.Append(SaveRecordUpdateSQLGet())
        bfr.Append(" WHERE " & FieldNames.LabourRoleId & " = @" & "WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        bfr.Append("; SELECT @ReturnId=@" & "WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.LabourRoleId & "=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(bfr.ToString)
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.LabourRoleCode, DbType.String, LabourRoleCode)
        myDb.AddInParameter(myDbCommand, FieldNames.LabourRoleDescription, DbType.String, [LabourRoleDescription])
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultRate, DbType.Decimal, DefaultRate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PieceRate, DbType.Boolean, PieceRate)
        myDb.AddInParameter(myDbCommand, FieldNames.LabourPieceRateTypeId, DbType.Int32, [LabourPieceRateTypeId])
        Dim bArray As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            bArray.Direction = ParameterDirection.Output
        Else
            bArray.Direction = ParameterDirection.InputOutput
            bArray.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds a uniqueness error when any other row has the same code. After clearing, the filter is
    ''' limited to this code with LabourRoleId &lt;&gt; this ID. A new record has ID 0, so every
    ''' existing row with that code counts as a conflict. A stale timestamp adds the concurrency
    ''' message.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim validateFields As New FilterArguments
        With validateFields
            .ClearFilterParameters()
            .LabourRoleCode = Me.LabourRoleCode
            .Id("<>") = CInt(Me.ID)
        End With

        If RecordCount(validateFields) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.LabourRoleCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp,
                ConcurrencyErrorMessage))

        End If


    End Sub

    ''' <summary>
    ''' Compares the stored row with key OldId against the timestamp currently in memory, through
    ''' the base overload. Using OldId means a record whose ID changed in memory is still checked
    ''' against its stored original.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim mFields As New FilterArguments
        With mFields
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(mFields)

    End Function

#End Region

#Region "DeleteRecord Functions"

    ''' <summary>
    ''' Only an Integer 0 equals 0 here, so a Long 0 does not take this early NotFound path. A
    ''' Nothing value throws NullReferenceException from Equals.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to delete " & Me.ClassNameAsWords & " & record where LabourRoleId has not been specified.")

        Dim mtdResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                'Let the web service do all the work.
                mtdResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mtdResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mtdResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mtdResult.Result = IMethodResult.MethodResultStatus.OperationFailed
                End If
                Return mtdResult

            Case Else
                Try
                    ' The record is opened first so DeletedDate can be read. If the open gave
                    ' result code 1, DeletedDate is before the server date and EnforceDelete is
                    ' off, the call returns success without deleting again. Otherwise
                    ' DeleteRecordOK, DeleteChildren and the delete command run in that order, and
                    ' each step stops the call on any other code.
                    mtdResult = OpenRecord(value)

                    'Quit out if record is already deleted...
                    If mtdResult.Result = 1 AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If mtdResult.Result <> 1 Then Return mtdResult
                    mtdResult = DeleteRecordOK(value, True)
                    If mtdResult.Result <> 1 Then Return mtdResult

                    'Delete Children here before record is deleted
                    mtdResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mtdResult.Result <> 1 Then Return mtdResult

                    Dim mFields As New FilterArguments
                    With mFields
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(mFields)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch myException As Exception
                    ' SQL Server error 547 is reported with the foreign-key message built by
                    ' CoreApplication. Other exceptions get a generic message with the exception
                    ' attached.
                    If TypeOf myException Is SqlClient.SqlException AndAlso CType(myException, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
                    End If
                    Return New MethodResult("Error Deleting 'Labour Role' Record: " & myException.Message, myException)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Remote clients ask the provider, which may fill the error and warning text, and a refusal is
    ''' reported as NotFound. Locally, the result starts as NotFound and becomes Successful unless
    ''' its error text is already set. With ignoreWarnings it returns success without checking the
    ''' warning text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim mtdResult As New MethodResult(IMethodResult.MethodResultStatus.NotFound)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mtdResult.ErrorMessage, mtdResult.WarningMessage, ignoreWarnings) Then
                    mtdResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mtdResult.Result = IMethodResult.MethodResultStatus.NotFound
                End If
                Return mtdResult

            Case Else
                Dim ObjectName As String = ClassNameAsWords

                If Len(mtdResult.ErrorMessage) > 0 Then Return mtdResult

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                If Len(mtdResult.WarningMessage) > 0 Then Return mtdResult

                mtdResult.Result = IMethodResult.MethodResultStatus.Successful

                Return mtdResult
        End Select

    End Function


    ''' <summary>
    ''' The worker instance for the base overload is built from mSysArgs alone, so it is constructed
    ''' without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New LabourRole(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The new FilterArguments is not cleared, so the constructor's default DeletedDate parameter
    ''' stays on the filter. The delete runs without broadcasts and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim mFields As New FilterArguments
        Return DeleteRecordsByFilterArguments(mFields, False, False)
    End Function
    ''' <summary>
    ''' There are no child tables to remove, so this reports success. DeleteRecord calls it before
    ''' the delete command runs.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Labour Role", ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears the constructor's default parameters only when EnforceDelete is set; otherwise the
    ''' returned filter keeps them.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim mFields As New FilterArguments()
        If EnforceDelete Then
            mFields.ClearFilterParameters()
        End If
        Return mFields
    End Function


    Public Function DeleteRecordsByLabourPieceRateTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        'Deletes records from a table belonging to the parent record which is being deleted. This is a very specific type of delete. Not to be used in normal situations
        Dim mFields As FilterArguments = GetDeleteFilterArguments()
        mFields.LabourPieceRateTypeId = value
        Return DeleteRecordsByFilterArguments(mFields, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is untouched. It opens the record, keeps
    ''' its deleted date less one minute, clears DeletedDate and saves, throwing
    ''' ApplicationException if either the open or the save fails. For example, a record deleted at
    ''' 14:30 passes 14:29 to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim b_LabourRole As New LabourRole(mSysArgs, mDbTransaction)
        Dim mtdResult As IMethodResult = b_LabourRole.OpenRecord(value)
        If mtdResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mtdResult.ErrorMessage)

        Dim oldDeletedDate As Date = b_LabourRole.DeletedDate.AddMinutes(-1)

        b_LabourRole.DeletedDate = Constants.EmptyDateValue
        mtdResult = b_LabourRole.SaveRecord()
        If mtdResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mtdResult.ErrorMessage)

        ReActivateChildRecords(value, oldDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty because this record type has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "List Functions"

    Public Function LabourRoles() As IQueryable(Of LabourRole)
        Return LabourRoles(New FilterArguments)
    End Function

    ''' <summary>
    ''' CreateCommand gets the filter arguments together with an empty sqlWhere. Each result row is
    ''' loaded into its own LabourRole that shares this transaction. The IQueryable wraps an
    ''' in-memory array, so query operators applied to it run over the loaded objects rather than in
    ''' SQL.
    ''' </summary>
    Private Function LabourRoles(filterArgs As IFilterArguments) As IQueryable(Of LabourRole)
        Dim mList As New List(Of LabourRole)
        Dim mDataTable As DataTable
        Dim mB As LabourRole

        Dim sqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            mDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In mDataTable.Rows
            mB = New LabourRole(mSysArgs, mDbTransaction)
            mB.OpenRecordByDataRow(row)
            mList.Add(mB)
        Next
        Return mList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the table from the provider. Locally, only an empty
    ''' OptionalStringArgument is accepted, and anything else throws SystemException. The result
    ''' holds the key plus the code and description under the headings in LIST_SQL, ordered by
    ''' description, with the WHERE text built from filterArgs.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim mDatTable As DataTable
        Dim ClientSql As String
        Dim ClientSqlOrderBy As String
        Dim ClientWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                mDatTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ClientSql = LIST_SQL
                        ClientSqlOrderBy = LIST_SQL_ORDER_BY
                        ClientWhere = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, ClientSql, sqlWhere,
                    ClientSqlOrderBy, ClientWhere)

                    mDatTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

        Return mDatTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. The combo list has two columns, ID and
    ''' Code, ordered by code ascending, and the WHERE text comes from filterArgs.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim ClientSql As String
        Dim ClientSqlOrderBy As String
        Dim ClientWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ClientWhere = ""
                ClientSqlOrderBy = ""

                ClientSql = "SELECT  " & TABLE_NAME & "." & FieldNames.LabourRoleId & " As [ID], " & TABLE_NAME & "." & FieldNames.LabourRoleCode & " AS [Code] FROM " & TABLE_NAME
                ClientSqlOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.LabourRoleCode & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, ClientSql, sqlWhere, ClientSqlOrderBy, ClientWhere)

    End Function


    ''' <summary>
    ''' Tests only LabourRoleCode for uniqueness within an in-memory table. The field names are
    ''' passed through GetMappedFieldNames before IsRecordUniqueInDataTable compares them.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim uniqueFields() As String = {FieldNames.LabourRoleCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim b As String = String.Empty
        Return FetchList(filterArgs, b)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments before use. The query returns the role
    ''' columns and the related type's code. Because of the INNER JOIN, a role whose
    ''' LabourPieceRateTypeId has no matching type row, such as one still at -1 with no type keyed
    ''' -1, is left out.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        'Purpose of this function is to return a Strongly Typed Dataset. if caller will be using a ReportViewer
        Dim ClientSql As String
        Dim ClientWhere As String

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ClientSql = "SELECT [dbo].[LabourRole].LabourRoleId AS [ID], [dbo].[LabourRole].LabourRoleCode AS [Code], [dbo].[LabourRole].LabourRoleDescription AS [Description], [dbo].[LabourRole].DefaultRate AS [Default Rate], [dbo].[LabourRole].DeletedDate AS [Deleted Date], [dbo].[LabourRole].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[LabourRole].PieceRate AS [Piece Rate], [dbo].[LabourPieceRateType].LabourPieceRateTypeId, [dbo].[LabourPieceRateType].LabourPieceRateTypeCode AS [Labour Piece Rate Type] FROM [dbo].[LabourRole]  INNER JOIN dbo.[LabourPieceRateType] ON [dbo].[LabourRole].[LabourPieceRateTypeId] = dbo.[LabourPieceRateType].[LabourPieceRateTypeId]"
                ClientWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, ClientSql, sqlWhere, orderBySql, ClientWhere)


    End Function


    ''' <summary>
    ''' Only remote clients can fetch named datasets; locally every fetchName throws SystemException
    ''' naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Local clients get False and an explanatory errmsg instead of an exception; the DataSet
    ''' overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#Region "Strongly Typed Collection Function"
    Public Function ListAsLabourRoles() As List(Of LabourRole)
        Return ListAsLabourRoles(Nothing)

    End Function

    ''' <summary>
    ''' Same loading loop as the IQueryable version, but returns the List itself. The public
    ''' overload passes Nothing as the filter.
    ''' </summary>
    Private Function ListAsLabourRoles(filterArgs As IFilterArguments) As List(Of LabourRole)


        Dim mList As New List(Of LabourRole)
        Dim mDataTable As DataTable
        Dim mB As LabourRole

        Dim sqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            mDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In mDataTable.Rows
            mB = New LabourRole(mSysArgs, mDbTransaction)
            mB.OpenRecordByDataRow(row)
            mList.Add(mB)
        Next
        Return mList

    End Function

#End Region

#Region "DeletedDate Filter List Functions"

    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after value, without clearing the filter first. The
    ''' three functions that follow apply the same condition to the other list shapes.
    ''' </summary>
    Public Function LabourRolesByDeletedDate(value As DateTime) As IQueryable(Of LabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LabourRoles(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLabourRolesByDeletedDate(value As DateTime) As List(Of LabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLabourRoles(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "LabourPieceRateTypeId Filter List Functions"

    ''' <summary>
    ''' Combines the type key with the same DeletedDate &gt;= condition. For example, type 4 and a
    ''' date D select rows with LabourPieceRateTypeId = 4 and DeletedDate on or after D.
    ''' </summary>
    Public Function LabourRolesByLabourPieceRateTypeId(value As Integer, deletedDate As Date) As IQueryable(Of LabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourPieceRateTypeId = value
        Return LabourRoles(filterArgs)
    End Function

    Public Function ListAsDataTableByLabourPieceRateTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourPieceRateTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLabourRolesByLabourPieceRateTypeId(value As Integer, deletedDate As Date) As List(Of LabourRole)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourPieceRateTypeId = value
        Return ListAsLabourRoles(filterArgs)
    End Function

    Public Function FetchListForComboControlByLabourPieceRateTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourPieceRateTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region "RecordCount ByXXXX Functions"

    ''' <summary>
    ''' Counts rows under the same conditions as the matching list functions above.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByLabourPieceRateTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourPieceRateTypeId = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "New and Init Code"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets ClassNameAsWords, which appears in messages such as those from
    ''' DeleteRecord and the type lookup, and turns on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' DISPLAY_FIELDNAME feeds the description property, its filter and DisplayMember. TABLE_NAME
    ''' is the bracketed, schema-qualified name used in the generated SQL and as the table key for
    ''' filters.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.LabourRoleDescription
    Public Const ClassNameToText As String = "Labour Role"
    Public Const TABLE_NAME As String = "[dbo].[LabourRole]"
#End Region

#Region " Queries "

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Columns and headings for the local ListAsDataTable path, which uses LIST_SQL_ORDER_BY to
    ''' sort by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LabourRoleId, LabourRoleCode As [Labour Role Code], LabourRoleDescription As [Labour Role Description] FROM [dbo].[LabourRole]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourRoleDescription"

#End Region

#Region "GetOpenRecordSelect"

    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

#End Region

    ''' <summary>
    ''' Used as a way of passing the record data to the client and back.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the row to a dictionary for transport. The setter creates a row if none
            ' exists, copies the dictionary in, and derives state from it: OldId from ID, new when
            ' the key is 0, and deleted when DeletedDate differs from the empty value. A
            ' dictionary with key 7 therefore yields an opened record that saves as an UPDATE of
            ' row 7.
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, Me.mDataRow)
            OldId = ID
            mbIsNew = (CInt(Me.mDataRow(FieldNames.LabourRoleId)) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' A key of 0 marks a new record, DeletedDate starts at the empty value, PieceRate starts False
    ''' and LabourPieceRateTypeId starts at -1 for no type. CreatedDateTime has no default, so it
    ''' stays DBNull until AddNew or a load fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim mC As DataColumn

            mC = New DataColumn(FieldNames.LabourRoleId, GetType(Integer))
            mC.DefaultValue = 0
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.LabourRoleCode, GetType(String))
            mC.DefaultValue = ""
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.LabourRoleDescription, GetType(String))
            mC.DefaultValue = ""
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.DefaultRate, GetType(Decimal))
            mC.DefaultValue = 0
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            mC.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            mC.DefaultValue = Nothing
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.PieceRate, GetType(Boolean))
            mC.DefaultValue = False
            .Columns.Add(mC)
            mC = New DataColumn(FieldNames.LabourPieceRateTypeId, GetType(Integer))
            mC.DefaultValue = -1
            .Columns.Add(mC)
        End With

    End Sub


#Region "ValidateRecord Code"

    ''' <summary>
    ''' Checks only in-memory values and returns every error found, not just the first. With
    ''' PieceRate set, a type key of 0 or less fails, including the default -1. Without it, only 0
    ''' fails. For example, PieceRate True with key -1 gives an error, PieceRate False with key -1
    ''' gives none, and key 0 fails either way.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(LabourRoleCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.LabourRoleCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty([LabourRoleDescription]) Then
            errors.Add(New ValidateRecordResult(FieldNames.LabourRoleDescription, "Description must be specified."))
        End If
        If DefaultRate = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.DefaultRate, "Default Rate must be specified."))
        End If
        If PieceRate Then
            If [LabourPieceRateTypeId] <= Nothing Then
                errors.Add(New ValidateRecordResult(FieldNames.LabourPieceRateTypeId, "Labour Piece Rate Type must be specified."))
            End If
        Else
            If [LabourPieceRateTypeId] = Nothing Then
                errors.Add(New ValidateRecordResult(FieldNames.LabourPieceRateTypeId, "Labour Piece Rate Type must be specified."))

            End If


        End If

        Return errors

    End Function

#End Region

End Class
