' Holds one row of the [dbo].[ScaleRebate] table in a DataRow and provides its property access,
' list queries, validation, concurrency-checked saves, soft deletes and reactivation. Every
' property reads and writes mDataRow, whose columns mDataTableInit defines; AddNew and the
' RecordData setter put a row in place before the properties are used. Save, delete and list calls
' branch on the client type: web and WCF clients hand the call to DalvaVanProvider, while other
' clients build SQL here and run it through Torvovia.Core.Data inside the current transaction. The
' nested FilterArguments class turns property-style filter settings into WHERE conditions, and
' CalculateRebateForTrays turns a tray quantity into a rebate using the record's rate bands.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class ScaleRebate : Inherits BaseBusinessClass

#Region " Key Class Properties "

#Region " Key Class Property Declarations "

    ''' <summary>
    ''' Serves as the description column name, the display member, the insert parameter name and the
    ''' filter key, so changing it changes all of these together; it equals
    ''' FieldNames.ScaleRebateDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ScaleRebateDescription"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which appears in the delete messages built by
    ''' DeleteRecord and DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Scale Rebate"

    ''' <summary>
    ''' Bracketed table name used as the table key for every filter property and RadPropertyKey
    ''' attribute in this class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ScaleRebate]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored row
    ''' version no longer matches the one held here.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Column aliases contain spaces so the grid shows readable headers. ListAsDataTable uses this
    ''' only when OptionalStringArgument is empty, and appends the ORDER BY below after the WHERE
    ''' text built from the filters.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ScaleRebateId, ScaleRebateCode As [Scale Rebate Code], ScaleRebateDescription As [Scale Rebate Description] FROM [dbo].[ScaleRebate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScaleRebateDescription"

#End Region

#Region " Filter Arguments Class "

    ''' <summary>
    ''' Each filter property takes a comparison operator as its index, with "=" as the default. For
    ''' example, Id("&lt;&gt;") = 5 asks for rows whose id is not 5. Getters return the stored
    ''' filter value or the stated default (0, "", Date.MinValue or Nothing) when none is set.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")> _
    Public Class FilterArguments

        Inherits BaseFilterArguments

#Region " Filter Properties "

#Region " Table Properties "

        ''' <summary>
        ''' Filters on ScaleRebateId as Int32. OpenRecord, RecordExists and IsTimeStampCurrent all
        ''' select a single record through this property.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, ScaleRebate.FieldNames.ScaleRebateId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, ScaleRebate.FieldNames.ScaleRebateId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property ScaleRebateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, ScaleRebate.FieldNames.ScaleRebateCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, ScaleRebate.FieldNames.ScaleRebateCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed by DISPLAY_FIELDNAME rather than the FieldNames constant; both strings are the
        ''' same, so either reaches the same column.
        ''' </summary>
        Public Property ScaleRebateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, ScaleRebate.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, ScaleRebate.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, ScaleRebate.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, ScaleRebate.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate window in one call through SetDateRange instead of using
        ''' a single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, ScaleRebate.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, ScaleRebate.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, ScaleRebate.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, ScaleRebate.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter on the row-version column; IsTimeStampCurrent pairs it with an id
        ''' condition to test whether this object still holds the current version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, ScaleRebate.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, ScaleRebate.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

#Region " Sub Class Properties "

#End Region

#End Region

        ''' <summary>
        ''' Every new instance starts with the default deleted-date parameter. Methods in this class
        ''' that call ClearFilterParameters reset the filters before adding their own conditions,
        ''' while ScaleRebates(), the ByDeletedDate methods and DeleteAllRecords keep it.
        ''' </summary>
        Public Sub New()
            ' Add filter arguments to exclude deleted records.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region " Field Names Class "

    ''' <summary>
    ''' Column names as used in mDataRow and in SQL. Id and ScaleRebateId hold the same value.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ScaleRebateId"

        Public Const ScaleRebateId As String = "ScaleRebateId"
        Public Const ScaleRebateCode As String = "ScaleRebateCode"
        Public Const ScaleRebateDescription As String = "ScaleRebateDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists the six columns in the order mDataTableInit creates them, with no WHERE clause.
        ''' GetOpenRecordSelect and both object-list builders start from this text.
        ''' </summary>
        Public Const OpenRecordSelect As String _
            = "SELECT  ScaleRebateId, ScaleRebateCode, ScaleRebateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ScaleRebate]"

        ''' <summary>
        ''' Returns the same six names in the same order. Two entries are literals equal to their
        ''' constants. InitDataRow and GetFieldNames rely on this list to know which columns to
        ''' copy.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {"ScaleRebateId", ScaleRebateCode, "ScaleRebateDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class

#End Region

#Region " Property Overrides "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

    ''' <summary>
    ''' Maps a reflected member name to its column for filter expressions. The match is on the name
    ''' text, so "ID" selects the ID property and DISPLAY_FIELDNAME matches the
    ''' ScaleRebateDescription property because the two strings are equal. Any other member throws
    ''' NotSupportedException rather than returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"
                Return FieldNames.ScaleRebateId

            Case "ScaleRebateCode"
                Return FieldNames.ScaleRebateCode

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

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

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The builder is empty when the length check runs, so the result is just the stored code; for
    ''' example, code "SR01" gives "SR01". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(Me.ScaleRebateCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the field used to look up a record by its visible identifier.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ScaleRebateCode
        End Get
    End Property

    ''' <summary>
    ''' Primary key and value member are both the id column, while DisplayMember is the description,
    ''' so bound lists show the description and return the id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ScaleRebateId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ScaleRebateId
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

#Region " Properties "

    ''' <summary>
    ''' A DBNull id is read as Integer 0, so CInt(Me.ID) in the sub-table properties and the zero
    ''' checks in OpenRecord see an unsaved record rather than failing. The setter stores DBNull for
    ''' Nothing.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If (IsDBNull(mDataRow.Item(FieldNames.ScaleRebateId))) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.ScaleRebateId)
            End If
        End Get

        Set(ByVal value As Object)
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow(FieldNames.ScaleRebateId) = DBNull.Value
            Else
                mDataRow(FieldNames.ScaleRebateId) = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Capped at 20 characters and required. The setter trims, and Trim of Nothing gives an empty
    ''' string, so a missing or blank code always reaches ValidateRecord as "" and is rejected
    ''' there.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, ScaleRebate.FieldNames.ScaleRebateCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ScaleRebateCode() As String
        Get
            Return CStr(mDataRow(FieldNames.ScaleRebateCode))
        End Get
        Set(ByVal value As String)


            mDataRow(FieldNames.ScaleRebateCode) = Trim(value)


        End Set
    End Property


    ''' <summary>
    ''' Same pattern as the code: 50 characters, required, trimmed on write, and read from the
    ''' column named by DISPLAY_FIELDNAME.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, ScaleRebate.DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ScaleRebateDescription() As String
        Get
            Return CStr(mDataRow(ScaleRebate.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)


            mDataRow(ScaleRebate.DISPLAY_FIELDNAME) = Trim(value)


        End Set
    End Property
    ''' <summary>
    ''' The setter turns Nothing (Date.MinValue) into Constants.EmptyDateValue and keeps
    ''' RecordIsDeleted in step. Any other date marks the record deleted, so assigning Nothing or
    ''' EmptyDateValue reactivates it in memory.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, ScaleRebate.FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))


        End Get
        Set(ByVal value As Date)
            If (value = Nothing) Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value


        End Set
    End Property
    ''' <summary>
    ''' The column has no default, so it stays DBNull until AddNew writes Now or a loaded row
    ''' supplies it; DBNull is read as Nothing, which is Date.MinValue. The insert and update
    ''' commands in this class never write this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, ScaleRebate.FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get

    End Property

    ''' <summary>
    ''' Row-version token. The update command's WHERE clause compares against it, and SaveRecord
    ''' replaces it after each successful save with the value read back from the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, ScaleRebate.FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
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


#End Region

#End Region

#Region " Constructor Methods "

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
    ''' Extends the base setup with the readable class name used in messages and with
    ''' UsesDeletedDate set to True, matching this class's DeletedDate column and soft-delete
    ''' handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " Sub Tables "

    ''' <summary>
    ''' Each read builds a new ScaleRebateGrades on the same system arguments and transaction and
    ''' runs a fresh query, passing this record's id and CreatedDateTime. Nothing is cached, so
    ''' repeated reads query again.
    ''' </summary>
    Public ReadOnly Property ScaleRebateGradess() As List(Of ScaleRebateGrades)

        Get
            Dim pa As New ScaleRebateGrades(mSysArgs, mDbTransaction)
            Return pa.ListAsScaleRebateGradessByScaleRebateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get

    End Property

    ''' <summary>
    ''' Also uncached, like the grades list. CalculateRebateForTrays reads this property several
    ''' times, and each read issues its own query.
    ''' </summary>
    Public ReadOnly Property ScaleRebateRatess() As List(Of ScaleRebateRates)

        Get
            Dim pa As New ScaleRebateRates(mSysArgs, mDbTransaction)
            Return pa.ListAsScaleRebateRatessByScaleRebateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get

    End Property

    ''' <summary>
    ''' Lists the suppliers linked to this rebate through the Supplier class, using the same id and
    ''' CreatedDateTime arguments as the other sub-table properties.
    ''' </summary>
    Public ReadOnly Property Suppliers() As List(Of Supplier)

        Get
            Dim pa As New Supplier(mSysArgs, mDbTransaction)
            Return pa.ListAsSuppliersByScaleRebateId(CInt(Me.ID), Me.CreatedDateTime)
        End Get

    End Property

    ''' <summary>
    ''' Picks the rate band with the largest Trays threshold not above the quantity and applies its
    ''' rate to the whole quantity. Both results are ByRef outputs: rebateTotal is the total rebate
    ''' and ratePerTe is that total divided by the quantity.
    ''' </summary>
    Public Shared Sub CalculateRebateForTrays(ByVal totalTrayQty As Decimal, ByVal rebate As ScaleRebate, ByRef rebateTotal As Decimal, ByRef ratePerTe As Decimal)

        ' Both outputs are reset to zero first, so every early exit leaves them at 0 rather than
        ' at the caller's values.
        rebateTotal = New Decimal()
        ratePerTe = New Decimal()

        ' With no rate bands there is nothing to apply and both outputs stay zero.
        If (rebate.ScaleRebateRatess.Count = 0) Then Exit Sub

        ' A quantity below the smallest threshold earns nothing. For example, with bands at 10 and
        ' 50 trays, a quantity of 5 leaves both outputs at 0.
        If (totalTrayQty >= rebate.ScaleRebateRatess.Select(Function(r) r.Trays).Min) Then

            ' With a single band, its rate applies once the quantity reaches its threshold. For
            ' example, a 10-tray band at 0.50 and 40 trays give 20.
            If (rebate.ScaleRebateRatess.Count = 1) Then
                rebateTotal = rebate.ScaleRebateRatess(0).Rate * totalTrayQty
            Else
                Dim ratesUpToTrayCount = From srr In rebate.ScaleRebateRatess Where srr.Trays <= totalTrayQty
                Dim rateForTrayCount As Decimal = ratesUpToTrayCount _
                                                    .Where(Function(srr) srr.Trays = ratesUpToTrayCount.Select(Function(rr) rr.Trays).Max()) _
                                                    .FirstOrDefault().Rate

                rebateTotal = rateForTrayCount * totalTrayQty
            End If

            ' Since the total is one rate times the quantity, this gives back the chosen rate, for
            ' example 15 / 30 = 0.50. The guard skips the division when the total is zero, such as
            ' a zero rate or a zero quantity.
            If (rebateTotal > 0) Then ratePerTe = rebateTotal / totalTrayQty
        End If
    End Sub

#End Region

#Region " Record Methods "

    ''' <summary>
    ''' Replaces the row with a fresh one carrying the column defaults and stamps CreatedDateTime
    ''' with the local clock. OldId 0 means the timestamp check and any update have no earlier id to
    ''' refer to.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the id and marks the record new, so the next
    ''' SaveRecord inserts a copy. The insert treats the timestamp as output only, so the copied
    ''' stamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ScaleRebateId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as not existing without a query. Any other value goes through CInt, so a
    ''' non-numeric value throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Takes a blank row from a throwaway instance's table as the template of defaults and passes
    ''' the FieldNames list to the base overload, which fills the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New ScaleRebate(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so a missing id also fails here before any query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code equals the argument exactly. Stored codes are trimmed when set
    ''' through the property.
    ''' </summary>
    Public Function OpenRecordByScaleRebateCode(ByVal scaleRebateCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScaleRebateCode("=") = scaleRebateCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Existence test on the code alone, with filters reset first, unlike
    ''' ValidateRecordUsingDatabase, which also excludes the current id.
    ''' </summary>
    Public Function RecordExistsForScaleRebateCode(ByVal scaleRebateCode As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScaleRebateCode("=") = scaleRebateCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is decided before saving because mbIsNew is cleared after a successful save, and
    ''' the broadcast must still report Add for a first insert.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If
        Dim errors As List(Of IValidateRecordResult)

        ' Web and WCF clients hand the save to DalvaVanProvider. None of the local validation,
        ' concurrency or audit steps run in this process for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult

            Case Else
                ' ReOpenRequired is reset so only a concurrency failure from this attempt leaves
                ' it set. Field checks and database checks fill the same error list, and any error
                ' returns before SQL runs. An unchanged row returns Success without touching the
                ' database.
                ReOpenRequired = False
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The update only matches when both the id and the timestamp match, so a zero
                    ' count means the row was changed or removed elsewhere. ReOpenRequired tells
                    ' the caller to reload before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' ReturnId is filled by SCOPE_IDENTITY in the insert batch, so the row
                        ' picks up the generated key.
                        mDataRow(FieldNames.ScaleRebateId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Stores the timestamp the database now holds, so the next update's WHERE
                        ' clause and IsTimeStampCurrent compare against the right version.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, FieldNames.ConcurTimeStamp)
                    End If
                    ' The audit runs before AcceptChanges, which sets the row state to Unchanged
                    ' and drops its original values.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    ' OldId moves to the saved id so the next update targets this row and the
                    ' timestamp check uses it.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes a failed result carrying the exception. Values already
                    ' written to mDataRow before the failure, such as a new id, stay in place.
                    result = New MethodResult("Error Saving Scale Rebate", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Remote clients hand the whole change set to DalvaVanProvider. Locally, checked values are
    ''' processed first and unchecked values second, and the first failing step returns its result
    ''' at once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult

            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                filterArgs = New FilterArguments()
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            ' Saves without broadcasting. A failed save is returned as is, the
                            ' unchecked loop is not reached, and anything saved earlier in the
                            ' loop remains saved.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Each unchecked id that exists is deleted through a filter on that id with
                    ' EnforceDelete set. EnforceDelete stays True on this object afterwards, which
                    ' changes how later DeleteRecord calls on it behave.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim uncheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = uncheckedId
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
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

    ''' <summary>
    ''' The command type follows mbIsNew while the parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Writes only code, description and deleted date. The same batch returns the generated key and
    ''' the new timestamp through output parameters; SCOPE_IDENTITY limits the key to the insert in
    ''' this scope.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[ScaleRebate](")
        sb.Append("ScaleRebateCode")
        sb.Append(", ScaleRebateDescription")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @ScaleRebateCode")
        sb.Append(", @ScaleRebateDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ScaleRebate] WHERE ScaleRebateId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. Matching on OldId and the held
    ''' timestamp means a row changed by anyone else updates nothing, and the trailing SELECT reads
    ''' the new timestamp back into its parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[ScaleRebate] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE ScaleRebateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ScaleRebate] WHERE ScaleRebateId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both commands. The timestamp parameter is added
    ''' through SqlCommand, so the cast throws if the database object yields any other command type.
    ''' It is output-only for inserts and carries the current value in and out for updates.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.ScaleRebateCode, DbType.String, ScaleRebateCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ScaleRebateDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim concurParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that code and description are present and reports both problems together.
    ''' Because the setters trim, whitespace-only input arrives as "" and fails here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(ScaleRebateCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ScaleRebateCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ScaleRebateDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this id. A new record has id 0, so any
    ''' existing row with that code conflicts. The timestamp check is added to the same list, so
    ''' both kinds of problem are reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScaleRebateCode("=") = ScaleRebateCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ScaleRebateCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with the held timestamp through the base overload. A
    ''' match means no one has saved the row since this object loaded it.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Only a value equal to integer 0 is rejected up front. Remote clients pass EnforceDelete and
    ''' ignoreWarnings to DalvaVanProvider; locally the record is opened, checked, deleted and
    ''' audited in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where ScaleRebateId has not been specified.")
        End If

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                result = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    ' And and AndAlso share one precedence level and are evaluated left to right.
                    ' If the open succeeded, the stored deleted date is earlier than the server
                    ' date and EnforceDelete is off, the method reports Success and does nothing
                    ' more.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Checks are run with warnings ignored, so only child records that still
                    ' reference this rebate can block the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' The delete is built from an id-only filter by the base
                    ' CreateDeleteDbCommand. The affected-row count is not checked.
                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict. It is turned into the
                    ' application's foreign-key message; every other failure gets a generic
                    ' message with the exception text.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Scale Rebate' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Counts grades, rates and suppliers that reference the id as of Now, adding one line per
    ''' non-zero count. For example, 2 grades and 1 supplier give two lines and a Failed result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim className As String = ClassNameAsWords

                Dim gradesRecord As New ScaleRebateGrades(mSysArgs, mDbTransaction)
                Dim gradeCount As Integer = gradesRecord.RecordCountByScaleRebateId(CInt(value), Now)
                If gradeCount > 0 Then
                    result.ErrorMessage &= className & " is currently assigned to " & gradeCount & " " & gradesRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim ratesRecord As New ScaleRebateRates(mSysArgs, mDbTransaction)
                Dim rateCount As Integer = ratesRecord.RecordCountByScaleRebateId(CInt(value), Now)
                If rateCount > 0 Then
                    result.ErrorMessage &= className & " is currently assigned to " & rateCount & " " & ratesRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim supplierRecord As New Supplier(mSysArgs, mDbTransaction)
                Dim supplierCount As Integer = supplierRecord.RecordCountByScaleRebateId(CInt(value), Now)
                If supplierCount > 0 Then
                    result.ErrorMessage &= className & " is currently assigned to " & supplierCount & " " & supplierRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Blocking errors win over ignoreWarnings. With ignoreWarnings a fresh Success is
                ' returned. The local path of this method never writes WarningMessage, so
                ' otherwise the result becomes Success.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a new ScaleRebate built from the system arguments to the base overload, which uses
        ' it to process the given ids.
        Return DeleteRecordsByIds(New ScaleRebate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' The filter carries only the constructor's default deleted-date parameter. Events are not
        ' broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes no children and always reports Success. DeleteRecord relies on DeleteRecordOK to
    ''' refuse while children still reference the rebate.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Scale Rebate", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separately loaded instance, so this object's row is left untouched. Any failure
    ''' to open or save is thrown as an ApplicationException with the result's message, and children
    ''' are handled only after the parent has been saved.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim record As New ScaleRebate(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Captured before the date is cleared, and moved back one minute before it is passed
            ' to the child list methods. For example, a deletion at 10:30 passes 10:29.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Constants.EmptyDateValue
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Lists grades, rates and suppliers for the id using that date and reactivates each one in
    ''' turn. An exception from any child stops the remaining ones, but the parent has already been
    ''' saved.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim gradesRecord As New ScaleRebateGrades(mSysArgs, mDbTransaction)
        Dim gradesList As List(Of ScaleRebateGrades) = gradesRecord.ListAsScaleRebateGradessByScaleRebateId(CInt(value), originalDeletedDate)
        For Each gradeItem As ScaleRebateGrades In gradesList
            gradeItem.ReActivateRecord(gradeItem.ID)
        Next

        Dim ratesRecord As New ScaleRebateRates(mSysArgs, mDbTransaction)
        Dim ratesList As List(Of ScaleRebateRates) = ratesRecord.ListAsScaleRebateRatessByScaleRebateId(CInt(value), originalDeletedDate)
        For Each rateItem As ScaleRebateRates In ratesList
            rateItem.ReActivateRecord(rateItem.ID)
        Next

        Dim supplierRecord As New Supplier(mSysArgs, mDbTransaction)
        Dim supplierList As List(Of Supplier) = supplierRecord.ListAsSuppliersByScaleRebateId(CInt(value), originalDeletedDate)
        For Each supplierItem As Supplier In supplierList
            supplierItem.ReActivateRecord(supplierItem.ID)
        Next
    End Sub

#End Region

#Region " List Methods "

    ''' <summary>
    ''' Runs the query at once and wraps the loaded objects in an in-memory queryable, so any LINQ
    ''' applied afterwards filters objects in memory, not in SQL.
    ''' </summary>
    Public Function ScaleRebates() As IQueryable(Of ScaleRebate)
        Return ScaleRebates(New FilterArguments())
    End Function

    ''' <summary>
    ''' Builds one ScaleRebate per returned row through OpenRecordByDataRow. Each object shares this
    ''' object's system arguments and transaction.
    ''' </summary>
    Private Function ScaleRebates(ByVal filterArgs As IFilterArguments) As IQueryable(Of ScaleRebate)
        Dim list As New List(Of ScaleRebate)
        Dim datTable As DataTable
        Dim item As ScaleRebate
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New ScaleRebate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Remote clients get the table from DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException before a
    ''' query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filters and is combined by CreateCommand with the
                ' select, order and group parts chosen above.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns ID and Code columns ordered by code, with the same empty-argument rule as
    ''' ListAsDataTable, and has no remote branch of its own.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                selectSql = "SELECT  [dbo].[ScaleRebate].ScaleRebateId As [ID], [dbo].[ScaleRebate].ScaleRebateCode AS [Code] FROM [dbo].[ScaleRebate]"
                orderBySql = " ORDER BY [dbo].[ScaleRebate].ScaleRebateCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within the given table. The names go through
    ''' GetMappedFieldNames first, so tables whose columns use mapped names are still checked on the
    ''' right column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = {FieldNames.ScaleRebateCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Same query as the two-argument overload, with no ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            ' A missing filter is replaced by a new FilterArguments, which brings the default
            ' deleted-date parameter with it.
            filterArgs = New FilterArguments()
        End If
        Dim selectSql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The correlated subquery uses FOR XML PATH to join each rebate's grade codes into
                ' one text column, and ISNULL turns "no grades" into "". The RIGHT OUTER JOIN
                ' keeps rebates without grades, and the GROUP BY folds the one-row-per-grade join
                ' back to one row per rebate.
                selectSql = "SELECT [dbo].[ScaleRebate].ScaleRebateId AS [ID], [dbo].[ScaleRebate].ScaleRebateCode AS [Code], [dbo].[ScaleRebate].ScaleRebateDescription AS [Description], ISNULL((SELECT SUBSTRING((SELECT ', ' + [dbo].grade.GradeCode FROM [dbo].Grade INNER JOIN [dbo].ScaleRebateGrades ON [dbo].ScaleRebateGrades.GradeId = [dbo].grade.GradeId WHERE [dbo].ScaleRebateGrades.ScaleRebateId = [dbo].ScaleRebate.ScaleRebateId FOR XML PATH('')),2,200000)), '') [Grade], [dbo].[ScaleRebate].DeletedDate AS [Deleted Date], [dbo].[ScaleRebate].ConcurTimeStamp AS [Concur Time Stamp] FROM Grade INNER JOIN ScaleRebateGrades On Grade.GradeId = ScaleRebateGrades.GradeId RIGHT OUTER JOIN ScaleRebate On ScaleRebateGrades.ScaleRebateId = ScaleRebate.ScaleRebateId"
                groupBySql = " GROUP BY ScaleRebate.ScaleRebateId, ScaleRebate.ScaleRebateCode, ScaleRebate.ScaleRebateDescription, ScaleRebate.DeletedDate, ScaleRebate.ConcurTimeStamp"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The local path names no fetches, so any fetchName throws. Only remote clients can get a
    ''' dataset, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dataSet As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                dataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
        Return dataSet
    End Function

    ''' <summary>
    ''' Locally no method names are handled: every call returns False and sets errmsg to name the
    ''' unsupported method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Dim result As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                result = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        result = False
                End Select
        End Select
        Return result
    End Function

    ''' <summary>
    ''' The dataset overload behaves the same way: a local call always fails with a message naming
    ''' the fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim result As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                result = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        result = False
                End Select
        End Select
        Return result
    End Function

    Public Function ListAsScaleRebates() As List(Of ScaleRebate)
        ' Passes Nothing as the filter, unlike ScaleRebates(), which passes a new FilterArguments
        ' with its default parameter.
        Return ListAsScaleRebates(Nothing)
    End Function

    Private Function ListAsScaleRebates(ByVal filterArgs As IFilterArguments) As List(Of ScaleRebate)
        Dim list As New List(Of ScaleRebate)
        Dim datTable As DataTable
        Dim item As ScaleRebate
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New ScaleRebate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Adds a DeletedDate &gt;= value condition on top of the constructor's default parameter and
    ''' returns loaded objects as an in-memory queryable. The four siblings below apply the same
    ''' filter to the other list shapes and to RecordCount.
    ''' </summary>
    Public Function ScaleRebatesByDeletedDate(ByVal value As Date) As IQueryable(Of ScaleRebate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ScaleRebates(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsScaleRebatesByDeletedDate(ByVal value As Date) As List(Of ScaleRebate)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsScaleRebates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Data Row Methods "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns the row into a key/value dictionary. The setter creates a row if none
    ''' exists, copies the values in, and then derives the state. For example, an id of 12 sets
    ''' OldId to 12 and mbIsNew to False, so the next save updates row 12; a non-empty DeletedDate
    ''' sets RecordIsDeleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.ScaleRebateId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row shape used by every property. The defaults give a new row id 0, empty code
    ''' and description, and the empty deleted date. CreatedDateTime and ConcurTimeStamp start as
    ''' DBNull, which their getters turn into Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        Dim col As DataColumn
        With mDataTable
            col = New DataColumn(FieldNames.ScaleRebateId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ScaleRebateCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

End Class
