''' <summary>
''' Maps one row of the [dbo].[FreightEdiExportFormat] table onto a DataRow held in mDataRow, and
''' typed properties read and write that row. The row holds a code, a description, endpoint and
''' credential fields, an export folder, an email address, a deleted date and a concurrency stamp.
''' Most data methods first check the client type. Client-side and web-server-side clients hand the
''' work to mSysArgs.DalvaVanProvider; other clients build SQL here and run it through the shared
''' data helpers. Saves validate, then insert or update with the stamp in the WHERE clause, and read
''' back the new id and stamp. Deletes open the record, check the delete rules, then run the delete
''' command.
''' </summary>
<System.Runtime.Serialization.DataContract()>Public Class FreightEdiExportFormat
	Inherits Torvovia.Core.BaseBusinessClass


    ''' <summary>
    ''' Column name of the description. It is also the display member, the description filter column
    ''' and the description parameter name in saves.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FreightEdiExportFormatDescription"
	''' <summary>
	''' Readable class name. NewCommon copies it into ClassNameAsWords, which appears in delete
	''' error messages.
	''' </summary>
	Public Const ClassNameToText As String = "Freight Edi Export Format"
	Public Const TABLE_NAME As String = "[dbo].[FreightEdiExportFormat]"

	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' ValidateRecordUsingDatabase adds this under the ConcurTimeStamp field when
	''' IsTimeStampCurrent reports that the stored stamp no longer matches the one this instance
	''' holds.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Column that receives the stamp read back from the save command's output parameter after each
	''' insert or update.
	''' </summary>
	Private Const ConcurTimeStampFieldName As String = "ConcurTimeStamp"

	''' <summary>
	''' Used only by ListAsDataTable. It selects just the id, code and description, and gives the
	''' last two spaced column captions.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT FreightEdiExportFormatId, FreightEdiExportFormatCode As [Freight Edi Export Format Code], FreightEdiExportFormatDescription As [Freight Edi Export Format Description] FROM [dbo].[FreightEdiExportFormat]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightEdiExportFormatDescription"

    Public Enum FreightEdiExportFormatIndex
        Undefined = 0
        Na = -1
        ZenroLorLogistics = 1
        Norrero = 2
        Fme = 4
        DalnoNexAuckland = 5
        DalnoNexChristchurch = 6
        AvOLoadout = 7
    End Enum

    ''' <summary>
    ''' Column names for this table. Id and FreightEdiExportFormatId name the same column.
    ''' </summary>
    Public Class FieldNames
		Public Const Id As String = "FreightEdiExportFormatId"
		Public Const FreightEdiExportFormatId As String = "FreightEdiExportFormatId"
		Public Const FreightEdiExportFormatCode As String = "FreightEdiExportFormatCode"
		Public Const FreightEdiExportFormatDescription As String = "FreightEdiExportFormatDescription"
		Public Const DeletedDate as String = "DeletedDate"
		Public Const CreatedDateTime as String = "CreatedDateTime"
		Public Const ConcurTimeStamp as String = "ConcurTimeStamp"
		Public Const FreightEdiUrl as String = "FreightEdiUrl"
		Public Const FreightEdiUsername as String = "FreightEdiUsername"
		Public Const FreightEdiPassword as String = "FreightEdiPassword"
		Public Const ExportFolder as String = "ExportFolder"
		Public Const EmailAddress as String = "EmailAddress"
		Public Const OpenRecordSelect As String = "SELECT  FreightEdiExportFormatId, FreightEdiExportFormatCode, FreightEdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightEdiUrl, FreightEdiUsername, FreightEdiPassword, ExportFolder, EmailAddress FROM [dbo].[FreightEdiExportFormat]"

		''' <summary>
		''' The names come in the same order as the columns of OpenRecordSelect. InitDataRow and
		''' GetFieldNames take their field list from this array.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"FreightEdiExportFormatId", FreightEdiExportFormatCode, FreightEdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightEdiUrl, FreightEdiUsername, FreightEdiPassword, ExportFolder, EmailAddress}
		End Function

    End Class
    ''' <summary>
    ''' Filter builder for queries on this table. Each property takes a comparison operator as its
    ''' index, so .Id("&lt;&gt;") = 5 records a "not equal to 5" filter on the id column. The getter
    ''' reads back the stored value, or the given default when none is stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Reading back returns 0 when no id filter has been stored.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreightEdiExportFormat.TABLE_NAME, "FreightEdiExportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightEdiExportFormat.TABLE_NAME, "FreightEdiExportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiExportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "FreightEdiExportFormatCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "FreightEdiExportFormatCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiExportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, FreightEdiExportFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, FreightEdiExportFormat.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FreightEdiExportFormat.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate in one call, instead of two operator-indexed
        ''' assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(FreightEdiExportFormat.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(FreightEdiExportFormat.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(FreightEdiExportFormat.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary stamp. IsTimeStampCurrent pairs it with an id filter to test
        ''' whether the row still carries the stamp this instance holds.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(FreightEdiExportFormat.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiUrl(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "FreightEdiUrl", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "FreightEdiUrl", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiUsername(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "FreightEdiUsername", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "FreightEdiUsername", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FreightEdiPassword(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "FreightEdiPassword", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "FreightEdiPassword", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExportFolder(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "ExportFolder", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "ExportFolder", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreightEdiExportFormat.TABLE_NAME, "EmailAddress", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(FreightEdiExportFormat.TABLE_NAME, "EmailAddress", DbType.String, value, arithOperator)
            End Set
        End Property


    ''' <summary>
    ''' Each new instance starts with the default DeletedDate parameter. Methods that want only
    ''' their own filters call ClearFilterParameters before setting them.
    ''' </summary>
    Public Sub New()
			Me.AddDefaultDeletedDateParameter(FreightEdiExportFormat.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	''' <summary>
	''' Lets shared base code build filters of this table's type.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Translates a property name into its column name for filter expressions. "ID" maps to the id
	''' column, and any name without a case here throws NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return FieldNames.FreightEdiExportFormatId
			Case "FreightEdiExportFormatCode"
				Return FieldNames.FreightEdiExportFormatCode
			Case DISPLAY_FIELDNAME
				Return FieldNames.FreightEdiExportFormatDescription
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case "FreightEdiUrl"
				Return FieldNames.FreightEdiUrl
			Case "FreightEdiUsername"
				Return FieldNames.FreightEdiUsername
			Case "FreightEdiPassword"
				Return FieldNames.FreightEdiPassword
			Case "ExportFolder"
				Return FieldNames.ExportFolder
			Case "EmailAddress"
				Return FieldNames.EmailAddress
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Always False for this class.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' The text form is the record's code, the same value UniqueDescription yields.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

    ''' <summary>
    ''' The builder is still empty when it is tested, so the result is the code alone. For example,
    ''' a record whose code is ABC gives "ABC".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim unique As System.Text.StringBuilder = New System.Text.StringBuilder
            If unique.Length > 0 Then
                unique.Append(", ")
            End If
            unique.Append(FreightEdiExportFormatCode)
            Return unique.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Lookups by typed text search the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
		Get
			Return FieldNames.FreightEdiExportFormatCode
		End Get
	End Property

	''' <summary>
	''' Both the key and the value member are the identity column. Save, open and delete all filter
	''' on it.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return FieldNames.FreightEdiExportFormatId
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.FreightEdiExportFormatId
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	Public Overrides ReadOnly Property TableName As String
		Get
			Return FreightEdiExportFormat.TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
    ''' <summary>
    ''' A DBNull id reads back as boxed Integer 0, the same value a new row holds from its column
    ''' default, so callers can test for 0 in both cases.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.FreightEdiExportFormatId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.FreightEdiExportFormatId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull both store DBNull. Any other value is stored as given, without
            ' conversion.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.FreightEdiExportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.FreightEdiExportFormatId) = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FreightEdiExportFormatCode)>
    <System.ComponentModel.DataAnnotations.StringLength(20)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property FreightEdiExportFormatCode() As String
		Get
			' The column's empty-string default keeps this conversion from meeting DBNull on rows
			' created by AddNew.
			Return mDataRow(FieldNames.FreightEdiExportFormatCode)
		End Get
		Set(value As String)
			' Trim also turns Nothing into an empty string. So "  AB1 " is stored as "AB1", and a
			' code of only spaces becomes empty and fails ValidateRecord.
			mDataRow(FieldNames.FreightEdiExportFormatCode) = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Description")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FreightEdiExportFormatDescription)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property FreightEdiExportFormatDescription() As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(value As String)
			' The same trimming applies, so a description of only spaces fails the emptiness check
			' in ValidateRecord.
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Deleted Date")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(value As Date)
			' Date.MinValue, the value of an unset Date, is stored as the empty date constant.
			' RecordIsDeleted then becomes True for any other date: a real date marks the record
			' deleted, while Date.MinValue or the empty constant clears the mark.
			If value = Date.MinValue Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property
    <System.ComponentModel.DisplayName("Created Date Time")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
		Get
			' CreatedDateTime has no column default, so it stays DBNull until AddNew stamps it.
			' Returning Nothing from a Date property gives Date.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Returns Nothing for a row that was never saved. The update command sends this value
			' as the stamp the stored row must match.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property
    <System.ComponentModel.DisplayName("Freight Edi Url")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FreightEdiUrl")>
    <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property FreightEdiUrl() As String
		Get
			Return mDataRow("FreightEdiUrl")
		End Get
		Set(value As String)
			' The URL is trimmed like the other text fields. No length limit is declared for it,
			' unlike the username, password and folder.
			mDataRow("FreightEdiUrl") = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Freight Edi Username")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FreightEdiUsername")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property FreightEdiUsername() As String
		Get
			Return mDataRow("FreightEdiUsername")
		End Get
		Set(value As String)
			mDataRow("FreightEdiUsername") = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Freight Edi Password")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FreightEdiPassword")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property FreightEdiPassword() As String
		Get
			Return mDataRow("FreightEdiPassword")
		End Get
		Set(value As String)
			mDataRow("FreightEdiPassword") = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Export Folder")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ExportFolder")>
    <System.ComponentModel.DataAnnotations.StringLength(100)>
    Public Property ExportFolder() As String
		Get
			Return mDataRow("ExportFolder")
		End Get
		Set(value As String)
			mDataRow("ExportFolder") = Trim(value)
		End Set
	End Property
    <System.ComponentModel.DisplayName("Email Address")>
	<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "EmailAddress")>
    <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.EmailAddress)>
    Public Property EmailAddress() As String
		Get
			Return mDataRow("EmailAddress")
		End Get
		Set(value As String)
			mDataRow("EmailAddress") = Trim(value)
		End Set
	End Property

    ''' <summary>
    ''' Prepares a blank record for insert. The new row takes the column defaults from
    ''' mDataTableInit, and OldId 0 with mbIsNew True makes the next save take the insert path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This value lives in the row only. The insert command does not list CreatedDateTime, so
        ' the stored value is whatever the database assigns.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field of the loaded row but zeroes the id and OldId and sets mbIsNew. The next
    ''' save therefore inserts a copy and replaces the copied stamp with the insert's output value.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("FreightEdiExportFormatId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key reports no record without querying. Any other value becomes an equality filter
    ''' on the id.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The id is the only filter set after ClearFilterParameters.
            .Id("=") = value
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance on the same arguments and transaction supplies a new row carrying the
    ''' defaults from mDataTableInit. The base InitDataRow then works with that row and the full
    ''' field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim row As DataRow = New FreightEdiExportFormat(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, row, BusinessObjects.FreightEdiExportFormat.FieldNames.ToArray)
	End Sub

	''' <summary>
	''' Looks up the id for a code through the base generic lookup, typed as Integer.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' CInt turns Nothing into 0, so a missing key also takes the Failed branch. A value CInt
	''' cannot convert throws InvalidCastException instead of returning a result.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
		If CInt(value) = 0 Then
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the record whose code equals the argument exactly. The code is the only filter set
    ''' after ClearFilterParameters.
    ''' </summary>
    Public Function OpenRecordByFreightEdiExportFormatCode(ByVal freightEdiExportFormatCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreightEdiExportFormatCode("=") = freightEdiExportFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Tests for a row with the given code. Unlike ValidateRecordUsingDatabase, it does not exclude
    ''' this record's own id, so a saved record finds itself.
    ''' </summary>
    Public Function RecordExistsForFreightEdiExportFormatCode(ByVal freightEdiExportFormatCode As String) As Boolean
        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreightEdiExportFormatCode("=") = freightEdiExportFormatCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' Saves this record and reports failures through the returned result instead of throwing.
    ''' objectState is chosen from mbIsNew before anything else runs and labels both the audit entry
    ''' and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
		Dim objectState As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
		If mbIsNew Then
			objectState = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
		Else
			objectState = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
		End If

        ' For client-side and web-server-side clients the whole save is handed to DalvaVanProvider.
        ' The validation and SQL below run only for other client types. Any provider failure is
        ' reported as AddDuplicateFailure, whatever the cause.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide
                Dim methodResultWebService As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultWebService.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(objectState, ID)
                    End If
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
                Else
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.AddDuplicateFailure
                End If

                Return methodResultWebService
        End Select


        ' Reset on every local save, so True afterwards means only that the last write changed no
        ' rows.
        ReOpenRequired = False
        ' Field checks and database checks fill the same list. Any error returns before SQL runs,
        ' so the caller gets every problem at once.
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(errors)
        End If

        ' With nothing changed, the call returns Completed without writing, auditing or
        ' broadcasting.
        If Not Me.HasChanges Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
        End If

        Try
            Dim cmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The update's WHERE clause also matches ConcurTimeStamp. A row changed elsewhere
            ' since it was loaded therefore updates zero rows and ends here with ReOpenRequired
            ' set.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DeleteFailed)
            End If
            If mbIsNew Then
                ' ReturnId carries SCOPE_IDENTITY from the insert and replaces the 0 the new row
                ' held.
                mDataRow(FieldNames.FreightEdiExportFormatId) = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            End If
            If ConcurTimeStampFieldName.Length > 0 Then
                ' Storing the returned stamp lets the next update match the row as it now stands
                ' in the database.
                mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(cmd, ConcurTimeStampFieldName)
            End If
			' The audit runs before AcceptChanges, while the row still holds its pending changes.
			SaveRecordAudit(objectState)

			' AcceptChanges marks the row as unchanged in the DataRow's own change tracking, after
			' the audit and before the broadcast.
			mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(objectState, ID)
            End If
			' OldId becomes the saved id, which the next update sends as @WhereId.
			OldId = ID

			mbIsNew = False
			result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
		Catch ex As Exception
			' On failure mbIsNew keeps its value, so retrying a failed insert inserts again rather
			' than updating.
			result = New Torvovia.Core.MethodResult("Error Saving Freight Edi Export Format", ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Always throws. Callers must use the overloads that return a result.
    ''' </summary>
    Public Overloads Sub SaveRecord(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal broadCastEvents As Boolean)
        Throw New Exception("SaveRecord(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal broadCastEvents As Boolean) is Depreciated.")
    End Sub

    ''' <summary>
    ''' Syncs a checked list. Each checked id not found leads to a new blank record being saved, and
    ''' each unchecked id that exists is deleted. The first result other than Completed is returned
    ''' at once, and earlier saves and deletes stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
		Select Case mSysArgs.ClientType
			Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide
                Dim methodResultWebService As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                ' The provider fills ErrorMessage. Its failure is reported as AddDuplicateFailure,
                ' as in the other provider branches.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResultWebService.ErrorMessage) Then
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
                Else
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.AddDuplicateFailure
				End If
				Return methodResultWebService
		End Select
        Dim parentIdInt As Integer = CType(parentId, Integer)
        Dim f As New FreightEdiExportFormat.FilterArguments()
        With f
            Dim index As Integer
			For index = 0 To checkedValues.Length - 1
                Dim v As Integer = CType(checkedValues(index), Integer)
                .ClearFilterParameters()
                .Id("=") = v
                ' Ids already present are skipped.
                If Me.RecordExists(f) Then Continue For

                ' AddNew replaces this instance's row with a blank one before the save.
                AddNew()
				Dim result As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed Then
					Return result
                End If
			Next

			For index = 0 To unCheckedValues.Length - 1
                Dim v As Integer = CType(unCheckedValues(index), Integer)
                .ClearFilterParameters()
                .Id("=") = v
                If Not Me.RecordExists(f) Then Continue For
                ' EnforceDelete stays True on this instance after the loop ends, so it also
                ' applies to later DeleteRecord calls on the same object.
                Me.EnforceDelete = True
                Dim result As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(f, False, True)
                If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed Then
                    Return result
                End If
            Next
		End With
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
	End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while bIsInsert only sets the direction of the
    ''' stamp parameter. SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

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
	''' The trailing SELECT runs in the same batch and returns the new identity and the stamp the
	''' database assigned, through the ReturnId and ConcurTimeStamp output parameters. The id,
	''' CreatedDateTime and ConcurTimeStamp are left out of the column list.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder()
		sb.Append("INSERT INTO [dbo].[FreightEdiExportFormat](")
		sb.Append("FreightEdiExportFormatCode")
		sb.Append(", FreightEdiExportFormatDescription")
		sb.Append(", DeletedDate")
		sb.Append(", FreightEdiUrl")
		sb.Append(", FreightEdiUsername")
		sb.Append(", FreightEdiPassword")
		sb.Append(", ExportFolder")
		sb.Append(", EmailAddress")
		sb.Append(") VALUES(")
		sb.Append(" @FreightEdiExportFormatCode")
		sb.Append(", @FreightEdiExportFormatDescription")
		sb.Append(", @DeletedDate")
		sb.Append(", @FreightEdiUrl")
		sb.Append(", @FreightEdiUsername")
		sb.Append(", @FreightEdiPassword")
		sb.Append(", @ExportFolder")
		sb.Append(", @EmailAddress")

		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightEdiExportFormat] WHERE FreightEdiExportFormatId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sb.ToString)
	End Function
	''' <summary>
	''' The WHERE clause keys on OldId rather than the current ID, together with the stamp held in
	''' memory. The trailing SELECT returns the id and the fresh stamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
		sb.Append("UPDATE [dbo].[FreightEdiExportFormat] SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		sb.Append(" WHERE FreightEdiExportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightEdiExportFormat] WHERE FreightEdiExportFormatId=@WhereId")
		Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
		' After a successful save OldId equals ID, so this matches the row just written.
		myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
		Return cmd

	End Function
    ''' <summary>
    ''' Parameter names match the @ names in both commands, and DISPLAY_FIELDNAME supplies the
    ''' description's name. The same values serve insert and update.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "FreightEdiExportFormatCode", DbType.String, Me.FreightEdiExportFormatCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.FreightEdiExportFormatDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "FreightEdiUrl", DbType.String, Me.FreightEdiUrl)
        myDb.AddInParameter(myDbCommand, "FreightEdiUsername", DbType.String, Me.FreightEdiUsername)
        myDb.AddInParameter(myDbCommand, "FreightEdiPassword", DbType.String, Me.FreightEdiPassword)
        myDb.AddInParameter(myDbCommand, "ExportFolder", DbType.String, Me.ExportFolder)
        myDb.AddInParameter(myDbCommand, "EmailAddress", DbType.String, Me.EmailAddress)

		' The cast requires the command to be a SqlClient command. On insert the stamp is output
		' only; on update it carries the held stamp in for the WHERE match and brings the new one
		' back.
		Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		If bIsInsert Then
			concurTimeStampParam.Direction = ParameterDirection.Output
		Else
			concurTimeStampParam.Direction = ParameterDirection.InputOutput
			concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If

        'Need to include this when table has an auto increment field
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Only emptiness is checked here. The setters have already trimmed, so a code of "   " arrives
    ''' as "" and fails. The StringLength limits on the properties are not checked by this method.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
		Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)
		With errors
            If String.IsNullOrEmpty(FreightEdiExportFormatCode) Then
                .Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FreightEdiExportFormatCode, "Code must be specified."))
            End If
            If String.IsNullOrEmpty(FreightEdiExportFormatDescription) Then
                .Add(New Torvovia.Core.ValidateRecordResult(FreightEdiExportFormat.DISPLAY_FIELDNAME, "Description must be specified."))
            End If

	End With

		Return errors

	End Function
	''' <summary>
	''' Adds database-backed errors to the caller's list: a code clash with another row, and a stale
	''' stamp. Both are reported together with the field errors.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
		Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FreightEdiExportFormatCode("=") = FreightEdiExportFormatCode
            ' Excluding this record's own id lets an update keep its code. A new record has ID 0,
            ' so any stored row with the same code counts as a clash.
            .Id("<>") = Me.ID
            If (Me.RecordCount(filterArgs) > 0) Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FreightEdiExportFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

	''' <summary>
	''' Tests the held stamp against the row stored under OldId, not under the current ID.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If ConcurTimeStampFieldName.Length = 0 Then
			Return True
		End If
		Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

	''' <summary>
	''' Rejects id 0 first. Client-side and web-server-side clients then pass the delete, with
	''' EnforceDelete, to the provider, and a provider failure is reported as AddDuplicateFailure.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		' Equals on the boxed value matches only an Integer 0. A zero of another type, such as a
		' Long, gets past this check.
		If value.Equals(0) Then
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where FreightEdiExportFormatId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide
                Dim methodResultWebService As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, MyBase.EnforceDelete, methodResultWebService.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
                Else
                    methodResultWebService.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.AddDuplicateFailure
				End If
				Return methodResultWebService
		End Select

		Try
			' Opening loads the record into this instance and replaces whatever row it held, so
			' DeletedDate below is the stored value.
			Dim methodResult As Torvovia.Interfaces.IMethodResult = Me.OpenRecord(value)
            ' This test runs only after the open succeeded. A DeletedDate earlier than the
            ' server's date makes the call return Completed without deleting anything, unless
            ' EnforceDelete is set.
            If methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
            End If
			If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed Then
				Return methodResult
			End If


			' ignoreWarnings is passed as True here whatever the caller gave, so only errors stop
			' the delete at this step.
			methodResult = DeleteRecordOK(value, True)
			If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed Then
				Return methodResult
			End If
			' DeleteChildren in this class returns Completed without touching other tables.
			methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed Then
				Return methodResult
			End If

			Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = value
			End With
            ' The base builds the delete command from an id-only filter. Its affected-row count is
            ' not checked.
            Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            ' Only the in-memory flag is set here; this instance's DeletedDate keeps the value it
            ' was loaded with.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
            End If
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
		Catch ex As Exception
			' A SQL exception with this error number is reported through the foreign-key constraint
			' message. Any other exception gets the generic delete error.
			If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
				Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
			Return New Torvovia.Core.MethodResult("Error Deleting 'Freight Edi Export Format' Record: " & ex.Message, ex)
		End Try

	End Function
	''' <summary>
	''' Client-side and web-server-side clients ask the provider. Elsewhere the checks run in order:
	''' an error message fails, ignoreWarnings then returns Completed, a warning message fails, and
	''' otherwise the result is Completed.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim methodResult As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
		Select Case mSysArgs.ClientType
			Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
		End Select

		Dim name As String = ClassNameAsWords

        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If
        If ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
        End If
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed
        Return methodResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        ' A fresh instance on the same system arguments, without the transaction, is handed to the
        ' base batch delete.
        Return Me.DeleteRecordsByIds(New FreightEdiExportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' Uses only the default DeletedDate parameter the FilterArguments constructor adds. It
        ' does not broadcast and does not ignore warnings.
        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

		Try
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed)
		Catch ex As Exception
			Return New Torvovia.Core.MethodResult("Error deleting child records for Freight Edi Export Format", ex)
		End Try
    End Function

    ''' <summary>
    ''' Returns a new filter. ClearFilterParameters runs only when EnforceDelete is set; otherwise
    ''' the default DeletedDate parameter from the constructor remains.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FreightEdiExportFormat.FilterArguments
		Dim filterArgs As New FreightEdiExportFormat.FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs
    End Function

    ''' <summary>
    ''' Opens the record in a separate instance on the same arguments and transaction, clears its
    ''' DeletedDate and saves it. If either step fails it throws ApplicationException with the
    ''' result's error text; otherwise it then reactivates child records.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If (FieldNames.DeletedDate.Length = 0) Then
            Return
        End If

        Dim tmpBo As BusinessObjects.FreightEdiExportFormat = New BusinessObjects.FreightEdiExportFormat(mSysArgs, mDbTransaction)
        Dim methodResult As Torvovia.Interfaces.IMethodResult = tmpBo.OpenRecord(value)
        If (methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed) Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ' One minute before the stored deleted date is passed to child reactivation; for example,
        ' a stored 09:15:30 gives 09:14:30.
        Dim originalDeletedDate As Date = tmpBo.DeletedDate.AddMinutes(-1)

        ' The empty date constant makes the setter clear RecordIsDeleted, so the save writes the
        ' record back as active.
        tmpBo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        methodResult = tmpBo.SaveRecord
        If (methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Completed) Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty: this class has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Returns loaded objects wrapped as IQueryable. The query has already run, so further LINQ
    ''' operators work in memory on that snapshot.
    ''' </summary>
    Public Function FreightEdiExportFormats() As System.Linq.IQueryable(Of FreightEdiExportFormat)
        Return Me.FreightEdiExportFormats(New FilterArguments)
    End Function
    ''' <summary>
    ''' Each row becomes its own instance sharing this one's arguments and transaction. With an
    ''' empty ORDER BY, the rows come back in whatever order the database returns.
    ''' </summary>
    Private Function FreightEdiExportFormats(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of FreightEdiExportFormat)
        Dim results As List(Of FreightEdiExportFormat) = New List(Of FreightEdiExportFormat)

		Dim sqlSelect As String = "SELECT  FreightEdiExportFormatId, FreightEdiExportFormatCode, FreightEdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightEdiUrl, FreightEdiUsername, FreightEdiPassword, ExportFolder, EmailAddress FROM [dbo].[FreightEdiExportFormat]"
		Dim orderBySql As String = String.Empty
        Dim datTable As System.Data.DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim r As FreightEdiExportFormat = New FreightEdiExportFormat(mSysArgs, mDbTransaction)
            r.OpenRecordByDataRow(row)
            results.Add(r)
        Next
        Return results.ToArray.AsQueryable
    End Function
    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FreightEdiExportFormat.FilterArguments)
    End Function

    ''' <summary>
    ''' Client-side and web-server-side clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is accepted; VB treats Nothing as equal to "", so Nothing also takes
    ''' that branch, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlBody As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlBody = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereSql, sqlOrderBy, sqlBody)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function
	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function
	''' <summary>
	''' Builds an ID and Code pair list, ordered by code ascending, for combo boxes. As in
	''' ListAsDataTable, only an empty OptionalStringArgument is accepted, and no provider branch
	''' exists here.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
		Dim orderBy As String
		Dim groupBy As String
        Dim selectSql As String
        Dim sqlBody As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                selectSql = "SELECT  [dbo].[FreightEdiExportFormat].FreightEdiExportFormatId As [ID], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatCode AS [Code] FROM [dbo].[FreightEdiExportFormat]"
                orderBy = " ORDER BY [dbo].[FreightEdiExportFormat].FreightEdiExportFormatCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlBody = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, selectSql, sqlBody, orderBy, groupBy)
	End Function

	''' <summary>
	''' Uniqueness in a fetched table is judged on the code alone, after the name is mapped through
	''' GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
		Dim names() As String = New String() {FieldNames.FreightEdiExportFormatCode}
		names = GetMappedFieldNames(names)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, names)
	End Function
	Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

    ''' <summary>
    ''' Nothing is replaced by a new FilterArguments, which brings its default DeletedDate
    ''' parameter. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FreightEdiExportFormat.FilterArguments
        End If
        Dim sqlSelect As String
        Dim sqlBody As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[FreightEdiExportFormat].FreightEdiExportFormatId AS [ID], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatCode AS [Code], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatDescription AS [Description], [dbo].[FreightEdiExportFormat].DeletedDate AS [Deleted Date], [dbo].[FreightEdiExportFormat].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[FreightEdiExportFormat].FreightEdiUrl AS [Freight Edi Url], [dbo].[FreightEdiExportFormat].FreightEdiUsername AS [Freight Edi Username], [dbo].[FreightEdiExportFormat].FreightEdiPassword AS [Freight Edi Password], [dbo].[FreightEdiExportFormat].ExportFolder AS [Export Folder], [dbo].[FreightEdiExportFormat].EmailAddress AS [Email Address] FROM [dbo].[FreightEdiExportFormat] "
                sqlBody = ""
                ' The password column is replaced with a fixed masked literal, so lists built here
                ' never carry the stored password.
                sqlSelect = "SELECT [dbo].[FreightEdiExportFormat].FreightEdiExportFormatId AS [ID], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatCode AS [Code], [dbo].[FreightEdiExportFormat].FreightEdiExportFormatDescription AS [Description], [dbo].[FreightEdiExportFormat].DeletedDate AS [Deleted Date], [dbo].[FreightEdiExportFormat].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[FreightEdiExportFormat].FreightEdiUrl AS [Freight Edi Url], [dbo].[FreightEdiExportFormat].FreightEdiUsername AS [Freight Edi Username], '******' AS [Freight Edi Password], [dbo].[FreightEdiExportFormat].ExportFolder AS [Export Folder], [dbo].[FreightEdiExportFormat].EmailAddress AS [Email Address] FROM [dbo].[FreightEdiExportFormat] "
        Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim filterSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, filterSql, orderBySql, sqlBody)
    End Function
    ''' <summary>
    ''' Only client-side and web-server-side clients can fetch named data sets. On other clients
    ''' every fetchName throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function
    ''' <summary>
    ''' Other clients get False, with errmsg naming the unsupported method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function
    ''' <summary>
    ''' The same routing, for DataSet payloads.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ClientSide,
                    Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServerSide

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a FilterArguments, so no constructor runs and no default
    ''' DeletedDate parameter is added, unlike FreightEdiExportFormats.
    ''' </summary>
    Public Function ListAsFreightEdiExportFormats() As System.Collections.Generic.List(Of FreightEdiExportFormat)
        Return Me.ListAsFreightEdiExportFormats(Nothing)
    End Function
    ''' <summary>
    ''' Loads rows the same way as FreightEdiExportFormats but returns them as a List.
    ''' </summary>
    Private Function ListAsFreightEdiExportFormats(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of FreightEdiExportFormat)
        Dim results As List(Of FreightEdiExportFormat) = New List(Of FreightEdiExportFormat)

		Dim sqlSelect As String = "SELECT  FreightEdiExportFormatId, FreightEdiExportFormatCode, FreightEdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightEdiUrl, FreightEdiUsername, FreightEdiPassword, ExportFolder, EmailAddress FROM [dbo].[FreightEdiExportFormat]"
		Dim orderBySql As String = String.Empty
        Dim datTable As System.Data.DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim r As FreightEdiExportFormat = New FreightEdiExportFormat(mSysArgs, mDbTransaction)
            r.OpenRecordByDataRow(row)
            results.Add(r)
        Next
        Return results
    End Function
    ''' <summary>
    ''' Adds DeletedDate &gt;= value to a fresh FilterArguments without clearing it first, so the
    ''' constructor's default DeletedDate parameter is also present. The four methods below build
    ''' the same filter for their own outputs.
    ''' </summary>
    Public Function FreightEdiExportFormatsByDeletedDate(value As System.DateTime) As System.Linq.IQueryable(Of FreightEdiExportFormat)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FreightEdiExportFormats(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As System.DateTime) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsFreightEdiExportFormatsByDeletedDate(value As System.DateTime) As System.Collections.Generic.List(Of FreightEdiExportFormat)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsFreightEdiExportFormats(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As System.DateTime) As System.Data.DataTable

        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As System.DateTime) As Integer

        Dim filterArgs As New BusinessObjects.FreightEdiExportFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)

    End Function


    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.new(sysArgs)
    End Sub
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs the base setup, then names the class for messages and turns on deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The same column list as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  FreightEdiExportFormatId, FreightEdiExportFormatCode, FreightEdiExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightEdiUrl, FreightEdiUsername, FreightEdiPassword, ExportFolder, EmailAddress FROM [dbo].[FreightEdiExportFormat]"

    End Function
    ''' <summary>
    ''' The getter copies the row into a dictionary. The setter fills the row from one and rebuilds
    ''' the state a load would set.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
			' A row is created first when none exists, so a dictionary can populate an empty
			' instance.
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			' An id of 0 marks the data as new. For example, id 17 gives OldId 17 and mbIsNew
			' False, so the next save updates row 17. CInt throws if the id holds DBNull.
			mbIsNew = (CInt(mDataRow(FreightEdiExportFormat.FieldNames.FreightEdiExportFormatId)) = 0)
			' Any DeletedDate other than the empty constant marks the record deleted.
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property
    ''' <summary>
    ''' These defaults are what rows from AddNew start with: id 0, empty strings, and the empty date
    ''' for DeletedDate. CreatedDateTime has no default, which is why its getter tests for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            column = New DataColumn("FreightEdiExportFormatId", GetType(Integer))
            ' A new row's id of 0 is the value OpenRecord rejects as unspecified and RecordData
            ' reads as new.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn("FreightEdiExportFormatCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FreightEdiExportFormat.DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' Starting at the empty constant keeps new rows out of the deleted state when
            ' RecordData derives RecordIsDeleted.
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn("FreightEdiUrl", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("FreightEdiUsername", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("FreightEdiPassword", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("ExportFolder", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("EmailAddress", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
      End With

    End Sub

End Class
