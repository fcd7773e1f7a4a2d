' Wraps one row of the SubsidyParent table in a business object whose property values all live in
' the base class's mDataRow. The nested FilterArguments class builds query criteria keyed by
' TABLE_NAME and column name, and FieldNames supplies those column names, the base SELECT and the
' column order. Reads, saves, deletes and lists go through DalvaVanProvider when the client type
' is DbClient or RestClient; for any other client type they build and run SQL directly inside
' mDbTransaction. Deleting sets a DeletedDate instead of removing the row, deletes
' PaymentAccountSubsidy children first, and ReActivateRecord reverses both steps. Saves check a
' ConcurTimeStamp value, so each update must carry the timestamp from the last load or save.
#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

#Region "Imports statements"

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' Holds no column values of its own: every property reads or writes mDataRow, and the two private
''' fields only cache the related SubsidyType and Subsidy objects.
''' </summary>
<DataContract()> Public Class SubsidyParent
    Inherits BaseBusinessClass


#Region "Filter Arguments"

    ''' <summary>
    ''' Each property stores one criterion under the pair (TABLE_NAME, column). The optional
    ''' arithOperator picks the comparison, so filterArgs.DeletedDate("&gt;=") = d asks for rows
    ''' whose DeletedDate is on or after d. A getter returns its default (0, "", False,
    ''' DateTime.MinValue, Nothing or an empty list) when that criterion was never set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter.
            ' Methods below that want to match on their own criteria alone call
            ' ClearFilterParameters before setting them.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Writes to the same SubsidyParentId key as Id, so a list and a single value compete for
        ''' one criterion. The list form matches several ids at once.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.SubsidyParentId, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SubsidyParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List form of SubsidyTypeId. It shares its key with the single-value property below.
        ''' </summary>
        Public Property SubsidyTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.SubsidyTypeId, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SubsidyTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Getter returns 0 when no Id criterion has been set. OpenRecord, RecordExists and
        ''' IsTimeStampCurrent locate rows through this property.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubsidyParentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SubsidyParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property SubsidyTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubsidyTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SubsidyTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Used by DeleteRecordsBySubsidyId and the BySubsidyId list and count helpers to select
        ''' every row that points at one Subsidy.
        ''' </summary>
        Public Property SubsidyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SubsidyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SubsidyId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property ChildObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ChildObjectId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ChildObjectId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Decimal criterion sent as DbType.Decimal. With the default "=", a row matches only when
        ''' its Total is exactly equal to the value.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal value As String)
                ' Text criteria are declared as AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String.
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ImportedFromFile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ImportedFromFile, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ImportedFromFile, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Used by OpenRecordByFileName and RecordExistsForFileName. The "=" default means an exact
        ''' match on the stored name.
        ''' </summary>
        Public Property FileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FileName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FileName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is DateTime.MinValue, so reading a DeletedDate criterion that was
                ' never set gives MinValue rather than EmptyDateValue.
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Stores a from/to pair in place of a single comparison, so one call can bound both
            ' ends of the deleted dates.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' IsTimeStampCurrent pairs this with Id to test whether the row still holds the version
        ''' this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class


    ''' <summary>
    ''' The constants are the real column names. Their values must stay in step with mDataTableInit,
    ''' OpenRecordSelect, the INSERT text and the parameter names, because all of them find columns
    ''' by these strings.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Points at the same column as SubsidyParentId, so generic code can refer to the key as
        ''' Id.
        ''' </summary>
        Public Const Id As String = "SubsidyParentId" 'This will always be an integer Id.
        Public Const SubsidyParentId As String = "SubsidyParentId"
        Public Const SubsidyTypeId As String = "SubsidyTypeId"
        Public Const SubsidyId As String = "SubsidyId"
        Public Const ChildObjectId As String = "ChildObjectId"
        Public Const Total As String = "Total"
        Public Const Comment As String = "Comment"
        Public Const ImportedFromFile As String = "ImportedFromFile"
        Public Const FileName As String = "FileName"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists all eleven columns in the same order as ToArray and has no WHERE clause.
        ''' Data.CreateCommand appends the filter's conditions to it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SubsidyParentId, SubsidyTypeId, SubsidyId, ChildObjectId, Total, Comment, ImportedFromFile, FileName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SubsidyParent]"

        ''' <summary>
        ''' The result feeds InitDataRow and GetFieldNames. Adding a column means raising FieldCount
        ''' and adding an assignment here; if the count is too small, the extra assignment throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Const FieldCount As Integer = 11
            Dim arr(FieldCount - 1) As String

            arr(0) = SubsidyParentId
            arr(1) = SubsidyTypeId
            arr(2) = SubsidyId
            arr(3) = ChildObjectId
            arr(4) = Total
            arr(5) = Comment
            arr(6) = ImportedFromFile
            arr(7) = FileName
            arr(8) = DeletedDate
            arr(9) = CreatedDateTime
            arr(10) = ConcurTimeStamp
            Return arr
        End Function

    End Class

#End Region

    ''' <summary>
    ''' Lets base-class code create a filter of this class's own type. That filter therefore carries
    ''' the default DeletedDate parameter added in the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SubsidyParent.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a reflected member name to its column for filter expressions. For example, a member
    ''' named "Total" gives "Total" and "ID" gives SubsidyParentId. Any other member, such as
    ''' PlantingPaymentAccountSubsidyId or Subsidy, throws NotSupportedException naming it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"
                Return FieldNames.SubsidyParentId

            Case "SubsidyTypeId"
                Return FieldNames.SubsidyTypeId

            Case "SubsidyId"
                Return FieldNames.SubsidyId

            Case "ChildObjectId"
                Return FieldNames.ChildObjectId

            Case "Total"
                Return FieldNames.Total

            Case "Comment"
                Return FieldNames.Comment

            Case "ImportedFromFile"
                Return FieldNames.ImportedFromFile

            Case "FileName"
                Return FieldNames.FileName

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


#Region "Constants & Member Variables"


    ''' <summary>
    ''' Also returned by FindMember and DisplayMember, so lookups and display lists both show the
    ''' file name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FileName"
    Public Const ClassNameToText As String = "Subsidy Parent"
    ''' <summary>
    ''' Includes the schema and brackets. It serves both as the key for every filter criterion and
    ''' as the table text pasted into the generated SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SubsidyParent]"

    Private _subsidyType As SubsidyType
    Private _subsidy As Subsidy
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' The message attached to ConcurTimeStamp by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The lighter list used by ListAsDataTable: only the key and the file name, aliased as [File
    ''' Name], then sorted by LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubsidyParentId, FileName As [File Name] FROM [dbo].[SubsidyParent]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FileName"
#End Region

    ''' <summary>
    ''' Runs a new PaymentAccountSubsidy query on every read, filtered by this record's ID with an
    ''' empty property list. It returns the first PaymentAccountSubsidyId found, or 0 when there is
    ''' no child, because FirstOrDefault on Integer yields 0.
    ''' </summary>
    Public ReadOnly Property PlantingPaymentAccountSubsidyId As Integer
        Get
            Dim filterArgs As New PaymentAccountSubsidy.FilterArguments With {
                .SubsidyParentId = CInt(ID)
            }
            Return (From dr As DataRow In CType(New PaymentAccountSubsidy(mSysArgs, mDbTransaction).FetchListWithProperties(filterArgs, New String() {}), DataTable).AsEnumerable
                    Select dr.NzInt("PaymentAccountSubsidyId")).FirstOrDefault
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False 'We want users to modify this object via it's Parent.
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which here is just FileName, so a new record prints as "" until a
    ''' file name is set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function

#Region "Properties"

    ''' <summary>
    ''' The description consists of FileName alone. With the column default, a new record's
    ''' description is an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder()
            'DO NOT PUT CODE HERE ... IF CHANGED MUST REGENRATE TRADIT THEN COPY GENERATED CODE INTO HERE

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(FileName)

            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Both PrimaryKeyFieldName and ValueMember name SubsidyParentId, so a list's selected
            ' value is the record's key.
            Return FieldNames.SubsidyParentId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SubsidyParentId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Typed as Object, which is why callers wrap it in CInt. A DBNull key reads as 0, which is
    ''' also how a new, unsaved record reads.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SubsidyParentId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SubsidyParentId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull. The getter then turns that back into
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.SubsidyParentId) = DBNull.Value
            Else
                mDataRow(FieldNames.SubsidyParentId) = value
            End If
        End Set
    End Property


    <DisplayName("Subsidy Type")> <RadPropertyKey(TABLE_NAME, FieldNames.SubsidyTypeId), Required(ErrorMessage:="Subsidy Type is required"), UIHint("DDLSubsidyTypes"), RadListFilterAttribute(True, 0)>  _
    Public Property SubsidyTypeId As Integer
        Get
            ' CType throws if the column holds DBNull. New rows avoid this because the column
            ' defaults to -1 (see mDataTableInit).
            Return CType(mDataRow(FieldNames.SubsidyTypeId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.SubsidyTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the SubsidyType matching SubsidyTypeId and caches it. On first use it creates a
    ''' blank object with AddNew. On each read it compares the cached object's ID with
    ''' SubsidyTypeId: if they are equal, no query runs; -1 gives a blank object; any other value
    ''' calls OpenRecord. For example, after SubsidyTypeId changes from 4 to 7, the next read
    ''' reopens the object with id 7.
    ''' </summary>
    Public ReadOnly Property SubsidyType As SubsidyType
        Get
            If (_subsidyType Is Nothing) Then
                _subsidyType = New SubsidyType(mSysArgs, mDbTransaction)
                _subsidyType.AddNew
            End If
            With _subsidyType
                If CInt(.ID) <> SubsidyTypeId Then
                    If SubsidyTypeId = -1 Then
                        .AddNew
                    Else
                        Dim result As IMethodResult = .OpenRecord(SubsidyTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' new object instead of one left in a failed-open state.
                            _subsidyType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subsidyType
        End Get
    End Property

    <DisplayName("Subsidy")> <RadPropertyKey(TABLE_NAME, FieldNames.SubsidyId), Required(ErrorMessage:="Subsidy is required"), UIHint("DDLSubsidys"), RadListFilterAttribute(True, 0)>  _
    Public Property SubsidyId As Integer
        Get
            Return CType(mDataRow(FieldNames.SubsidyId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.SubsidyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Works like SubsidyType: cached, reloaded when SubsidyId changes, blank for -1, and an
    ''' ApplicationException when OpenRecord fails.
    ''' </summary>
    Public ReadOnly Property Subsidy As Subsidy
        Get
            If (_subsidy Is Nothing) Then
                _subsidy = New Subsidy(mSysArgs, mDbTransaction)
                _subsidy.AddNew
            End If
            With _subsidy
                If CInt(.ID) <> SubsidyId Then
                    If SubsidyId = -1 Then
                        .AddNew
                    Else
                        Dim result As IMethodResult = .OpenRecord(SubsidyId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _subsidy = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subsidy
        End Get
    End Property

    ''' <summary>
    ''' Which table this id refers to depends on SubsidyTypeId. FetchList joins it to PaymentAccount
    ''' for type 1, InwardsReceipt for type 2 and Packrun for type 3.
    ''' </summary>
    <DisplayName("Child Object")> <RadPropertyKey(TABLE_NAME, FieldNames.ChildObjectId), Required(ErrorMessage:="Child Object is required")>  _
    Public Property ChildObjectId As Integer
        Get
            Return CType(mDataRow(FieldNames.ChildObjectId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.ChildObjectId) = value
        End Set
    End Property

    ''' <summary>
    ''' The stored total. FetchList shows it for every type except 1, where it shows the linked
    ''' PaymentAccountSubsidy.Amount instead.
    ''' </summary>
    <DisplayName("Total"), StringLength(12), RadPropertyKey(TABLE_NAME, FieldNames.Total), Required(ErrorMessage:="Total is required")>  _
    Public Property Total As Decimal
        Get
            Return CType(mDataRow(FieldNames.Total), Decimal)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.Total) = value
        End Set
    End Property

    <DataType(DataType.MultilineText), DisplayName("Comment"), RadPropertyKey(TABLE_NAME, FieldNames.Comment)>  _
    Public Property Comment As String
        Get
            Return CType(mDataRow(FieldNames.Comment), String)
        End Get
        Set(value As String)
            ' Visual Basic Trim returns "" for Nothing, so assigning Nothing stores an empty
            ' string, never DBNull. Surrounding spaces are removed before storage.
            mDataRow(FieldNames.Comment) = Trim(value)
        End Set
    End Property

    <DisplayName("Imported From File"), RadPropertyKey(TABLE_NAME, FieldNames.ImportedFromFile), UIHint("CheckBox")>  _
    Public Property ImportedFromFile As Boolean
        Get
            Return CType(mDataRow(FieldNames.ImportedFromFile), Boolean)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.ImportedFromFile) = value
        End Set
    End Property

    ''' <summary>
    ''' FileName is the display field, the key for OpenRecordByFileName, and the only field
    ''' FetchListTestUnique compares.
    ''' </summary>
    <DataType(DataType.MultilineText), DisplayName("File Name"), RadPropertyKey(TABLE_NAME, FieldNames.FileName)>  _
    Public Property FileName As String
        Get
            Return CType(mDataRow(FieldNames.FileName), String)
        End Get
        Set(value As String)
            ' Trimmed on the way in, so " a.csv " is stored as "a.csv". OpenRecordByFileName and
            ' RecordExistsForFileName pass their argument through untrimmed.
            mDataRow(FieldNames.FileName) = Trim(value)
        End Set
    End Property

    <DisplayFormat(DataFormatString:=("{0:dd/MM/yy}")), DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>  _
    Public Property DeletedDate As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(value As DateTime)
            ' The literal #12:00:00 AM# equals DateTime.MinValue, the value of an unset Date.
            ' Assigning Nothing is therefore stored as EmptyDateValue and keeps the record live.
            If DateTime.Compare(value, #12:00:00 AM#) = 0 Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the column: any date other than EmptyDateValue
            ' marks the object deleted, and EmptyDateValue marks it live.
            RecordIsDeleted = DateTime.Compare(value, Torvovia.Interfaces.Constants.EmptyDateValue) <> 0
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew fills it with the local Date.Now, and the INSERT does not include
    ''' this column, so after an insert the row keeps that local value until it is reopened. A
    ''' DBNull value reads as DateTime.MinValue.
    ''' </summary>
    <DisplayFormat(DataFormatString:=("{0:dd/MM/yy}")), DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>  _
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Marked as a hidden input, so it can travel with a form and come back for the concurrency
    ''' check. A DBNull value reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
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

#Region "Collection Properties"

        ''' <summary>
        ''' Queries the database again on every read, passing this record's CreatedDateTime as the
        ''' second argument of the child lookup.
        ''' </summary>
        Public ReadOnly Property PaymentAccountSubsidys As List(Of PaymentAccountSubsidy)
            Get
                Dim obj As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
                Return obj.ListAsPaymentAccountSubsidysBySubsidyParentId(CInt(ID), CreatedDateTime)
            End Get
        End Property
#End Region

#Region " Class Methods "


    '------------------------------'
    '   Add A New Blank Record    '
    '------------------------------'
    Public Overrides Sub AddNew()
        ' Resets the flags before the new row replaces the old one. mbIsNew makes SaveRecord
        ' insert, and OldId 0 clears the id used by update and timestamp checks.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' CreateDataRow gives a row filled with the column defaults from mDataTableInit: key 0,
        ' SubsidyTypeId and SubsidyId -1, ChildObjectId 0, Total 0, and empty strings.
        mDataRow = CreateDataRow()
        ' CreatedDateTime is the only column with no default, so it is set here. Without this line
        ' the getter would read DBNull as MinValue.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now

        'Default the "Deleted Date" value to the empty date value
        'So that the record is not flagged as deleted.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every field value of the loaded record and only resets the insert markers, so the next
    ''' SaveRecord writes a copy as a new row. The old ConcurTimeStamp stays in the row, but an
    ''' insert sends that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        'Set the Primary Key to zero, so we can save the new record.
        mDataRow(FieldNames.SubsidyParentId) = 0
    End Sub


    '      Checks to see if a record exists on a unique record
    '================================================================
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Adds no checks of its own; the base decides existence from whatever criteria filterArgs
        ' holds.
        Return MyBase.RecordExists(filterArgs)

    End Function


    '      Checks to see if a record exists with a specified
    '      value in the unique column
    '================================================================
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without a query. Nothing converts through CInt to 0, so it
        ' searches for key 0. A non-numeric string makes CInt throw.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' After ClearFilterParameters the key is the only criterion, so whether deleted rows
            ' count depends on the base treatment of a cleared filter.
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim oBlank As New SubsidyParent(mSysArgs, mDbTransaction)
        ' A new SubsidyParent is created only to get a row with this class's column defaults. The
        ' base overload then uses ToArray to choose which columns to initialise.
        InitDataRow(dataRow, oBlank.mDataTable.NewRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


#End Region

#Region "Record Handling - Open"

    '   Open a specified record
    '=========================================
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so a missing id fails here with a message and no query. A value CInt
        ' cannot convert throws instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If


        Dim fltArgs As New FilterArguments()
        With fltArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        ' Uses a filter holding only the key, so OpenRecordByFilterArguments sees exactly one
        ' criterion.
        Return OpenRecordByFilterArguments(fltArgs)

    End Function

    '      This method derives values to set any filter arguments
    '      for operations specific to this class.
    '================================================================
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens by an exact match on FileName, using the same path as OpenRecord.
    ''' </summary>
    Public Function OpenRecordByFileName(ByVal fileName As String) As IMethodResult
        Dim fltArgs As New FilterArguments
        With fltArgs
            .ClearFilterParameters()
            .FileName = fileName
        End With
        Return OpenRecordByFilterArguments(fltArgs)
    End Function


#End Region

#Region "  Checks to see if a record exists with a specific value in a specified column"


    ''' <summary>
    ''' Existence is tested on FileName alone, after clearing the default parameters.
    ''' </summary>
    Public Function RecordExistsForFileName(ByVal fileName As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FileName = fileName
        End With

        Return RecordExists(filterArgs)

    End Function

#End Region

#Region " Record Handling - Save "


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' The action is fixed from mbIsNew at the start. Audit and broadcast then report NewItem or
    ''' EditItem correctly even though mbIsNew is cleared once an insert succeeds.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult()

        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.NewItem
        Else
            eAction = IObjectEvents.zalbeRexAction.EditItem
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient

                Dim providerResult As New MethodResult()
                ' In the provider branch, the provider's error text arrives through the
                ' ErrorMessage argument. Events are broadcast only after a successful provider
                ' save, and this method runs no local validation or concurrency check in that
                ' branch.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return providerResult

            Case Else
                ' Cleared at the start of each direct save. It becomes True only when the write
                ' matches no row.
                ReOpenRequired = False

                'Validate the record.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

                ' Runs even when field errors already exist, so a concurrency conflict is reported
                ' together with them in one MethodResult.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Comes after validation, so an unchanged but invalid record still returns its
                ' errors. An unchanged valid record returns Success without touching the database.
                If (Not HasChanges) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                'Actually save the record
                '=========================
                Try
                    Dim myDbCommand As Common.DbCommand

                    ' The insert or update text comes from the Create*DbCommand methods below. Its
                    ' parameters come from SaveRecordDbCommandCreateAddParameters.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    Dim RecordsAffected As Integer = Data.ExecuteNonQuery(mSysArgs,
                                                 mDbTransaction,
                                                 myDbCommand)

                    ' Zero affected rows means the UPDATE's WHERE found no row with both OldId and
                    ' the sent timestamp, for example because another save changed it. The row is
                    ' left unaccepted and ReOpenRequired is set, so the caller can reload the
                    ' record.
                    If RecordsAffected = 0 Then
                        ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.CurrentTimeStampNotMatch)
                    End If

                    ' ReturnId is the output parameter filled by SCOPE_IDENTITY() in the INSERT
                    ' batch. It gives the new row its database key before OldId is copied from ID.
                    If mbIsNew Then
                        'If this was an insert operation, then get the new Id
                        mDataRow(FieldNames.SubsidyParentId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' Reads back the timestamp the database produced for this write. The next
                    ' update's WHERE clause needs it to match the row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    ' Runs before AcceptChanges, while the DataRow still holds both the original
                    ' and the current version of each changed value.
                    SaveRecordAudit(eAction)

                    ' Marks the row unchanged, so HasChanges reports False until a property is set
                    ' again.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If

                    ' OldId becomes the WhereId of the next update and the key IsTimeStampCurrent
                    ' checks. The record is no longer new only after this point.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception leaves mbIsNew and OldId as they were, so retrying the same
                    ' object attempts the same insert or update again.
                    result = New MethodResult("Error Saving Subsidy Parent", ex)
                End Try
                Return result
        End Select

    End Function



    ''' <summary>
    ''' In the provider branch, the whole operation is handed to DalvaVanProvider. Otherwise the
    ''' method works through the checked values and then the unchecked ones, and it returns the
    ''' first failing result. Writes already done before a failure are not rolled back here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim providerResult As New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName,
                                                                parentId,
                                                                checkedValues,
                                                                unCheckedValues,
                                                                optionalArgument,
                                                                providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return providerResult
            Case Else


                ' CInt throws for a parentId that cannot be converted. That exception is not
                ' caught here.
                Dim parentIdCasted As Integer = CInt(parentId)

                'Save checked values
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        'If record does not exist then add it
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next

                    'Delete unchecked values
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        ' Each unchecked value is treated as a SubsidyParentId to delete.
                        .Id = unCheckedId

                        'If the record exists then delete it
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and not reset afterwards.
                            ' Later DeleteRecord calls on the same object therefore skip the early
                            ' Success for records already flagged deleted.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, which keeps them in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                           ByVal bIsInsert As Boolean) As Common.DbCommand

        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Lists eight columns. The key, CreatedDateTime and ConcurTimeStamp are left to the database,
    ''' and the trailing SELECT reads the new identity and timestamp back into the output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand

        Dim myDbCommand As Common.DbCommand
        'Generate the Sql statement
        Dim sbSql As New Text.StringBuilder()
        sbSql.Append("INSERT INTO " & TABLE_NAME & "(")
        sbSql.Append(FieldNames.SubsidyTypeId)
        sbSql.Append(", " & FieldNames.SubsidyId)
        sbSql.Append(", " & FieldNames.ChildObjectId)
        sbSql.Append(", " & FieldNames.Total)
        sbSql.Append(", " & FieldNames.Comment)
        sbSql.Append(", " & FieldNames.ImportedFromFile)
        sbSql.Append(", " & FieldNames.FileName)
        sbSql.Append(", " & FieldNames.DeletedDate)
        sbSql.Append(") VALUES(")
        ' Each placeholder is "@" plus the column name. It must match the parameter names added in
        ' SaveRecordDbCommandCreateAddParameters.
        sbSql.Append(" @" & FieldNames.SubsidyTypeId)
        sbSql.Append(", @" & FieldNames.SubsidyId)
        sbSql.Append(", @" & FieldNames.ChildObjectId)
        sbSql.Append(", @" & FieldNames.Total)
        sbSql.Append(", @" & FieldNames.Comment)
        sbSql.Append(", @" & FieldNames.ImportedFromFile)
        sbSql.Append(", @" & FieldNames.FileName)
        sbSql.Append(", @" & FieldNames.DeletedDate)
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SubsidyParentId & "= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sbSql.ToString)

        Return myDbCommand

    End Function


    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the key
    ''' and the timestamp sent by this object, so a row changed elsewhere is not overwritten.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand

        Dim myDbCommand As Common.DbCommand
        'Generate the Sql statement
        Dim sbSql As New Text.StringBuilder()
        sbSql.Append("UPDATE " & TABLE_NAME & " SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE " & FieldNames.SubsidyParentId & " = @" & "WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        ' Sets ReturnId to the id being updated and reads the row's current timestamp back into
        ' the ConcurTimeStamp parameter.
        sbSql.Append("; SELECT @ReturnId=@" & "WhereId" & ", @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SubsidyParentId & "=@" & "WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        ' Locates the row by OldId rather than the current ID, so the key it was loaded or last
        ' saved under is the one updated.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function


    '=========================================
    '   Add the parameters to the database
    '=========================================
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                                    ByVal myDbCommand As Common.DbCommand,
                                                                    ByVal bIsInsert As Boolean)

        ' Adds one input parameter per written column, reading each value through its property.
        ' For example, Comment arrives already trimmed by its setter.
        myDb.AddInParameter(myDbCommand, FieldNames.SubsidyTypeId, DbType.Int32, SubsidyTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.SubsidyId, DbType.Int32, SubsidyId)
        myDb.AddInParameter(myDbCommand, FieldNames.ChildObjectId, DbType.Int32, ChildObjectId)
        myDb.AddInParameter(myDbCommand, FieldNames.Total, DbType.Decimal, Total)
        myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, FieldNames.ImportedFromFile, DbType.Boolean, ImportedFromFile)
        myDb.AddInParameter(myDbCommand, FieldNames.FileName, DbType.String, FileName)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The cast to SqlCommand means this path works only with a SQL Server command object; any
        ' other command type makes the cast throw.
        Dim oCT As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter is output only. An update sends the
        ' loaded timestamp for its WHERE clause and receives the new one in the same parameter.
        If bIsInsert Then
            oCT.Direction = ParameterDirection.Output
        Else
            oCT.Direction = ParameterDirection.InputOutput
            oCT.Value = ConcurTimeStamp
        End If
        ' ReturnId is added for both inserts and updates because both SQL batches assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation "


    ''' <summary>
    ''' Each field still holding 0 adds one error under its column name. An empty list means valid.
    ''' For example, a new record keeps ChildObjectId 0 from its default, so it fails here until a
    ''' child id is set.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If SubsidyTypeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SubsidyTypeId, "Subsidy Type must be specified."))

        If SubsidyId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SubsidyId, "Subsidy must be specified."))

        If ChildObjectId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ChildObjectId, "Child Object must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add more database checks. Here it only appends the
    ''' concurrency error when the stored timestamp differs.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' The base overload receives a filter holding only OldId and the timestamp this object
    ''' carries. It therefore compares against the version last loaded or saved, not against the
    ''' current ID.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


#End Region

#Region " Deleting "


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals only matches a boxed Integer 0. A zero of another type, such as "0", passes this
        ' test and later fails or throws in OpenRecord, and Nothing throws NullReferenceException
        ' here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where SubsidyParentId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim providerResult As IMethodResult = New MethodResult()
                ' The provider receives EnforceDelete and ignoreWarnings directly and reports
                ' errors through the ErrorMessage argument.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteItem, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return providerResult

            Case Else
                Try
                    Dim result As IMethodResult

                    'Check out object exists
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's current date is
                    ' treated as already deleted, and the call returns Success without
                    ' touching it, unless EnforceDelete is set. A live record holds
                    ' EmptyDateValue, so it only reaches the delete below while that value is
                    ' not earlier than the server date. This test runs only after OpenRecord
                    ' succeeded. And is not short-circuiting, so GetServerDate is
                    ' then called every time.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'What to do if record does not exist
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Are we allowed to delete the record
                    result = DeleteRecordOK(value, True)
                    ' DeleteRecordOK was called with True, so child-count warnings never block
                    ' here. The caller's ignoreWarnings only reaches DeleteChildren.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'First delete all the child objects ...
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' Children are handled before the parent's own delete command runs. A child
                    ' failure returns before the parent is touched.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Delete the record
                    '================
                    Dim fltArgs As New FilterArguments()
                    With fltArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The filter holds only the key, and CreateDeleteDbCommand from the base turns
                    ' it into the delete statement.
                    Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(fltArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    'The record is not actually deleted but is flagged as deleted.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteItem, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException numbered 547 is routed to the foreign-key constraint message
                    ' builder. Every other exception gets a generic message carrying its text.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Subsidy Parent' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function


    ''' <summary>
    ''' In the direct branch it counts PaymentAccountSubsidy rows for this id, using Date.Now as the
    ''' cutoff. A nonzero count becomes a warning, for example "Subsidy Parent is currently assigned
    ''' to 3 ... record(s)." With ignoreWarnings the warning is dropped and Success is returned;
    ''' otherwise a warning returns the result with status Failed.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so returning this object early reports failure unless a later line
        ' sets Success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                '------------------------
                Dim recordCount As Integer
                Dim sThisName As String
                '------------------------

                sThisName = ClassNameAsWords

                '---------------------------------------------
                Dim objPaymentAccountSubsidy As New PaymentAccountSubsidy(mSysArgs, mDbTransaction)

                recordCount = objPaymentAccountSubsidy.RecordCountBySubsidyParentId(CInt(value), Date.Now)
                If recordCount > 0 Then
                    result.WarningMessage &= sThisName & " is currently assigned to " & recordCount & " " & objPaymentAccountSubsidy.ClassNameAsWords & " record(s)." & vbCrLf
                End If

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select

    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(),
                                ByVal broadCastEvents As Boolean,
                                ByVal ignoreWarnings As Boolean,
                                ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The template instance is built from mSysArgs alone, without mDbTransaction.
        Return DeleteRecordsByIds(New SubsidyParent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        ' A new filter carries only the default DeletedDate parameter. Events are not broadcast
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Dim result As IMethodResult
            '============================================
            Dim objPaymentAccountSubsidy As New PaymentAccountSubsidy(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            result = objPaymentAccountSubsidy.DeleteRecordsBySubsidyParentId(CInt(value), broadCastEvents, ignoreWarnings)
            If Not (result.Result = IMethodResult.MethodResultStatus.Success) Then Return result

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Subsidy Parent", ex)

        End Try

    End Function


#Region "Delete Records in Parent Collections Methods"


    ''' <summary>
    ''' Without EnforceDelete the filter keeps its default DeletedDate parameter from the
    ''' constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            'Delete all including deleted - this is used when purging
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    ''' <summary>
    ''' Deletes every SubsidyParent with the given SubsidyTypeId through the base bulk delete. Under
    ''' EnforceDelete the filter also matches rows already flagged deleted.
    ''' </summary>
    Public Function DeleteRecordsBySubsidyTypeId(ByVal value As Integer,
                                ByVal bBroadCastEvents As Boolean,
                                ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SubsidyTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern as DeleteRecordsBySubsidyTypeId, keyed on SubsidyId.
    ''' </summary>
    Public Function DeleteRecordsBySubsidyId(ByVal value As Integer,
                                ByVal bBroadCastEvents As Boolean,
                                ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SubsidyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#End Region

#Region "Re-Activation"


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Do nothing if this class does not support "Deleted Date" field
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub


        ' Works on a separate instance, so the row held by this object is not replaced by the
        ' reopened record.
        Dim oMe As New SubsidyParent(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oMe.OpenRecord(value)
        ' A failed open or save throws InvalidOperationException with the result's message instead
        ' of returning a result.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

        'Set the deleted date back by 1 minute, so when we reactivate the child objects, we use the
        'date the record was deleted.
        Dim dtm As Date = oMe.DeletedDate.AddMinutes(-1)

        'Reset the deleted date to the empty date value - This flags the record as not deleted.
        oMe.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = oMe.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

        ' Runs only after the parent's save succeeded, because either failure throws first.
        ReActivateChildRecords(value, dtm)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        '================================================================================
        Dim child As PaymentAccountSubsidy
        Dim colChildren As List(Of PaymentAccountSubsidy)
        '================================================================================
        'Re-activate the child objects if they were deleted BEFORE the deleted date.
        '================================================================================
        '---------------------------------------------

        child = New PaymentAccountSubsidy(mSysArgs, mDbTransaction)
        ' Lists the children using the cutoff from ReActivateRecord. Each child then reactivates
        ' itself through its own ReActivateRecord.
        colChildren = child.ListAsPaymentAccountSubsidysBySubsidyParentId(CInt(value), originalDeletedDate)
        For Each objPaymentAccountSubsidy As PaymentAccountSubsidy In colChildren
            objPaymentAccountSubsidy.ReActivateRecord(objPaymentAccountSubsidy.ID)
        Next
    End Sub

#End Region

#Region "Fetch List"


    ''' <summary>
    ''' Appends the filter's conditions to OpenRecordSelect with no ordering. Each row is loaded
    ''' into a new instance that shares this object's transaction, and no rows gives an empty list.
    ''' </summary>
    Public Overloads Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of SubsidyParent)
        Dim colBusinessObjects As New List(Of SubsidyParent)

        Dim datTable As DataTable
        Dim dr As DataRow
        Dim obj As SubsidyParent
        Dim selectFrom As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb,
                                      mDbTransaction,
                                      filterArgs,
                                      selectFrom,
                                      orderBy)
            'Execute the create Sql
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Convert the table to a collection of the correct class.
        For Each dr In datTable.Rows
            obj = New SubsidyParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            colBusinessObjects.Add(obj)
        Next

        Return colBusinessObjects
    End Function


    Public Function SubsidyParents() As IQueryable(Of SubsidyParent)
        ' A new FilterArguments carries the default DeletedDate parameter.
        Return SubsidyParents(New SubsidyParent.FilterArguments)
    End Function


    Private Function SubsidyParents(ByVal filterArgs As IFilterArguments) As IQueryable(Of SubsidyParent)
        Dim colBusinessObjects As New List(Of SubsidyParent)

        Dim datTable As DataTable
        Dim dr As DataRow
        Dim obj As SubsidyParent
        Dim selectFrom As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb,
                                      mDbTransaction,
                                      filterArgs,
                                      selectFrom,
                                      orderBy)
            'Execute the create Sql
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Convert the table to a collection of the correct class.
        For Each dr In datTable.Rows
            obj = New SubsidyParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            colBusinessObjects.Add(obj)
        Next

        ' The rows are fully loaded before AsQueryable, so later LINQ operators run in memory, not
        ' as SQL.
        Return colBusinessObjects.ToArray.AsQueryable
    End Function


#Region "FetchLists Overriden/overloaded by this object"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New SubsidyParent.FilterArguments)
    End Function


    ''' <summary>
    ''' The provider branch returns the provider's table. The direct branch runs LIST_SQL, so the
    ''' result has only the key and [File Name], sorted by file name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectFrom As String
                Dim orderBy As String
                Dim groupBy As String
                Dim where As String

                ' An empty OptionalStringArgument is the only variant. Any other value throws
                ' before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectFrom = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                where = Data.CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb,
                                                                            mDbTransaction,
                                                                            filterArgs,
                                                                            selectFrom,
                                                                            where,
                                                                            orderBy,
                                                                            groupBy)

                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return datTable
        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New SubsidyParent.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns [ID] and [Subsidy Type], sorted by the type description. The LEFT OUTER JOIN keeps a
    ''' parent whose type has no matching SubsidyType row, with a NULL description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim strWhere As String
        Dim strOrderBy As String = ""
        Dim strGroupBy As String = ""
        Dim strSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Standard Fetch Procedure
                '========================
                strSQL = "SELECT " &
                         " " & TABLE_NAME & "." & FieldNames.SubsidyParentId & " As [ID], " &
                         "[dbo].[SubsidyType].SubsidyTypeDescription AS [Subsidy Type] " &
                         "FROM " & TABLE_NAME & " " &
                         " LEFT OUTER JOIN " & "[dbo].[SubsidyType]" & " ON " & TABLE_NAME & "." & FieldNames.SubsidyTypeId & " = " & "[dbo].[SubsidyType]" & "." & "SubsidyTypeId"

                strGroupBy = ""
                strOrderBy = " ORDER BY dbo.SubsidyType.SubsidyTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload combines the select text with the WHERE, ORDER BY and GROUP BY pieces
        ' built here.
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
    End Function


    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable,
                                                                ByVal row As DataRow) As Boolean
        ' Uniqueness within the table is judged on FileName only. GetMappedFieldNames turns the
        ' column name into the name used in datTable.
        Dim sUniqueFields() As String = {FieldNames.FileName}
        sUniqueFields = GetMappedFieldNames(sUniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sUniqueFields)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim strOrderBySql As String = String.Empty
        Return FetchList(filterArgs, strOrderBySql)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments,
                                        ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, so the default DeletedDate parameter
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New SubsidyParent.FilterArguments

        Dim strSelectFrom As String
        Dim strWhere As String
        Dim strGroupBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Standard Fetch Procedure
                'Please Alter the select list and the join statment accordingly
                strSelectFrom = "SELECT [dbo].[SubsidyParent].SubsidyParentId AS [ID], " &
                                        "dbo.SubsidyType.SubsidyTypeId, " &
                                        "dbo.SubsidyType.SubsidyTypeDescription AS [Subsidy Type], " &
                                        "dbo.Subsidy.SubsidyId, " &
                                        "dbo.Subsidy.SubsidyDescription AS [Subsidy], " &
                                        "[dbo].[SubsidyParent].ChildObjectId AS [Child Object], " &
                                        "[dbo].[SubsidyParent].Total AS [Total], " &
                                        "[dbo].[SubsidyParent].Comment AS [Comment], " &
                                        "[dbo].[SubsidyParent].ImportedFromFile AS [Imported From File], " &
                                        "[dbo].[SubsidyParent].FileName AS [File Name], " &
                                        "[dbo].[SubsidyParent].DeletedDate AS [Deleted Date], " &
                                        "[dbo].[SubsidyParent].ConcurTimeStamp AS [Concur Time Stamp] " &
                                    "FROM [dbo].[SubsidyParent] " &
                                        " INNER JOIN dbo.SubsidyType ON [dbo].[SubsidyParent].[SubsidyTypeId] = dbo.SubsidyType.[SubsidyTypeId]" &
                                        " INNER JOIN dbo.Subsidy ON [dbo].[SubsidyParent].[SubsidyId] = dbo.Subsidy.[SubsidyId]"


                'Please Alter the group by statment accordingly
                strGroupBy = ""
                ' The three reference joins each require a different SubsidyTypeId, so at most one
                ' matches and COALESCE shows that code as [Reference]. Type 1 shows
                ' PaymentAccountSubsidy.Amount as [Total] and fills the Planting and Supplier
                ' columns, with ISNULL giving '' where they are missing. A 45-character comment
                ' shows as its first 30 characters plus "...". A parent with several matching
                ' PaymentAccountSubsidy rows appears once per row.
                strSelectFrom = "
                    SELECT
                        SubsidyParent.SubsidyParentId,
                        SubsidyParent.SubsidyTypeId,
                        SubsidyType.SubsidyTypeDescription AS [Subsidy Type],
                        Subsidy.SubsidyCode AS [Subsidy Code],
                        Subsidy.SubsidyDescription AS [Subsidy Description],
                        SubsidyParent.ChildObjectId AS [ReferenceId],
                        COALESCE(Packrun.PackrunCode, InwardsReceipt.InwardsReceiptNumber, PaymentAccount.PaymentAccountCode) AS [Reference],
	                    ISNULL(Supplier.SupplierCode, '') AS [Supplier Code],
	                    ISNULL(Supplier.SupplierDescription, '') AS [Supplier Description],
	                    ISNULL(SupplierModule.SupplierModuleCode, '') AS [Supplier Module Code],
	                    ISNULL(SupplierModule.SupplierModuleDescription, '') AS [Supplier Module Description],
	                    ISNULL(Planting.PlantingCode, '') AS [Planting],
	                    CASE WHEN SubsidyParent.SubsidyTypeId = 1 THEN PaymentAccountSubsidy.Amount ELSE SubsidyParent.Total END AS [Total], 
                        (CASE WHEN LEN(SubsidyParent.Comment) > 30 THEN LEFT(SubsidyParent.Comment, 30) + '...' ELSE SubsidyParent.Comment END) AS [Comment],
                        (CASE WHEN SubsidyParent.ImportedFromFile = 1 THEN 'Yes' ELSE 'No' END) AS Imported,
                        SubsidyParent.FileName AS [File Name]
                    FROM
                        SubsidyParent
                        INNER JOIN SubsidyType ON SubsidyParent.SubsidyTypeId = SubsidyType.SubsidyTypeId
                        INNER JOIN Subsidy ON SubsidyParent.SubsidyId = Subsidy.SubsidyId
                        LEFT OUTER JOIN Packrun ON Packrun.PackrunId = SubsidyParent.ChildObjectId AND SubsidyParent.SubsidyTypeId = 3
                        LEFT OUTER JOIN InwardsReceipt ON InwardsReceipt.InwardsReceiptId = SubsidyParent.ChildObjectId AND SubsidyParent.SubsidyTypeId = 2
                        LEFT OUTER JOIN PaymentAccount ON PaymentAccount.PaymentAccountId = SubsidyParent.ChildObjectId AND SubsidyParent.SubsidyTypeId = 1
	                    LEFT OUTER JOIN PaymentAccountSubsidy ON PaymentAccount.PaymentAccountId = SubsidyParent.ChildObjectId AND PaymentAccountSubsidy.SubsidyParentId = SubsidyParent.SubsidyParentId AND SubsidyParent.SubsidyTypeId = 1
	                    LEFT OUTER JOIN Planting ON PaymentAccountSubsidy.PlantingId = Planting.PlantingId
	                    LEFT OUTER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
	                    LEFT OUTER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId
                "

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause comes from the filter's criteria, and the caller's orderBySql is passed
        ' on unchanged; FetchList(filterArgs) passes an empty one.
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSelectFrom, strWhere, orderBySql,
                         strGroupBy)
    End Function

    ''' <summary>
    ''' For client types other than DbClient and RestClient, every fetchName throws
    ''' NotImplementedException, because the inner Select Case has only a Case Else branch.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' In the direct branch every methodName returns False with an explanatory errmsg. Only the
    ''' provider branch can perform an operation.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: the provider handles it, or the method returns False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DbClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region


#Region "  Custom Queries"


    Public Function ListAsSubsidyParents() As List(Of SubsidyParent)

        ' Passes Nothing as the filter, while SubsidyParents() passes a new FilterArguments.
        Return ListAsSubsidyParents(Nothing)

    End Function

    Private Function ListAsSubsidyParents(ByVal filterArgs As IFilterArguments) As List(Of SubsidyParent)

        Dim datObjects As New List(Of SubsidyParent)

        Dim datTable As DataTable
        Dim dr As DataRow
        Dim datObject As SubsidyParent

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr In datTable.Rows
            datObject = New SubsidyParent(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dr)
            datObjects.Add(datObject)
        Next

        Return datObjects

    End Function


    Public Function ListAsSubsidyParentsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SubsidyParent)

        Dim datObjects As New List(Of SubsidyParent)
        ' The base returns an Object, which is cast to DataTable. Each row is then loaded into its
        ' own instance in the same way as the other list methods.
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim datObject As SubsidyParent

        For Each dr As DataRow In dt.Rows
            datObject = New SubsidyParent(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dr)
            datObjects.Add(datObject)
        Next

        Return datObjects

    End Function


    ''' <summary>
    ''' Keeps rows with the given SubsidyTypeId whose DeletedDate is on or after deletedDate. The
    ''' result is loaded in memory like SubsidyParents().
    ''' </summary>
    Public Function SubsidyParentsBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyTypeId = value
        Return SubsidyParents(filterArgs)

    End Function

    ''' <summary>
    ''' Same criteria as above, but the result comes from ListAsDataTable, so it has only the key
    ''' and [File Name].
    ''' </summary>
    Public Function ListAsDataTableBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyTypeId = value
        Return ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Same criteria, returned as a List filled by ListAsSubsidyParents.
    ''' </summary>
    Public Function ListAsSubsidyParentsBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyTypeId = value
        Return ListAsSubsidyParents(filterArgs)

    End Function

    ''' <summary>
    ''' Same criteria, shaped for a combo box with [ID] and [Subsidy Type].
    ''' </summary>
    Public Function FetchListForComboControlBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyTypeId = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' The SubsidyId family mirrors the SubsidyTypeId methods above, with the same DeletedDate
    ''' cutoff rule.
    ''' </summary>
    Public Function SubsidyParentsBySubsidyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId = value
        Return SubsidyParents(filterArgs)

    End Function

    Public Function ListAsDataTableBySubsidyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsSubsidyParentsBySubsidyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId = value
        Return ListAsSubsidyParents(filterArgs)

    End Function

    Public Function FetchListForComboControlBySubsidyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Filters by the DeletedDate cutoff alone. Rows deleted before value are left out.
    ''' </summary>
    Public Function SubsidyParentsByDeletedDate(ByVal value As DateTime) As IQueryable(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SubsidyParents(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsSubsidyParentsByDeletedDate(ByVal value As DateTime) As List(Of SubsidyParent)

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSubsidyParents(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function


#End Region


#Region "Record Count "


    ''' <summary>
    ''' Counts rather than loads, using the same criteria as the BySubsidyTypeId list methods.
    ''' </summary>
    Public Function RecordCountBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyTypeId = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountBySubsidyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubsidyId = value
        Return RecordCount(filterArgs)

    End Function

    ''' <summary>
    ''' Counts every row whose DeletedDate is on or after value, whatever its type or subsidy.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As New SubsidyParent.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function


#End Region

#End Region

#Region "New"


    ''' <summary>
    ''' Every constructor defers to the base class. NewCommon below is the override where this class
    ''' adds its own setup.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub


    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub


    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' The base setup runs first. The class name set here then appears in the delete warnings and
    ''' in the "Unable to open" messages of related objects.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        'Put your initialisation data here
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        'Does your business object use the "DeletedDate" field ?
        UsesDeletedDate = True


    End Sub

#End Region

#Region "Record Handling - Open"


    '   Property Select variables to over ride base class
    '======================================================
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


#End Region

#Region "Record Handling - Setting and Retrieving the DataRow directly"


    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Generic.Dictionary(Of Object, Object))
            ' A missing row is created with NewData before the dictionary is copied in.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            ' Derives the insert and deleted state from the copied values. For example, a
            ' dictionary whose SubsidyParentId is 0 leaves mbIsNew True, so the next SaveRecord
            ' inserts.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.SubsidyParentId)) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


#End Region

#Region " mDataTable Initialisation "


    ''' <summary>
    ''' Defines the in-memory columns and their defaults, which AddNew and InitDataRow depend on.
    ''' The -1 defaults on SubsidyTypeId and SubsidyId make the SubsidyType and Subsidy properties
    ''' return blank objects. CreatedDateTime has no default, so AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable

            'This is a root level table with a key value associated with it.

            'Primary key
            Dim oPK As New DataColumn(FieldNames.SubsidyParentId, GetType(Integer))
            oPK.DefaultValue = 0
            .Columns.Add(oPK)

            Dim oSubsidyTypeId As New DataColumn(FieldNames.SubsidyTypeId, GetType(Integer))
            oSubsidyTypeId.DefaultValue = -1
            .Columns.Add(oSubsidyTypeId)

            Dim oSubsidyId As New DataColumn(FieldNames.SubsidyId, GetType(Integer))
            oSubsidyId.DefaultValue = -1
            .Columns.Add(oSubsidyId)

            Dim oChildObjectId As New DataColumn(FieldNames.ChildObjectId, GetType(Integer))
            oChildObjectId.DefaultValue = 0
            .Columns.Add(oChildObjectId)

            Dim oTotal As New DataColumn(FieldNames.Total, GetType(Decimal))
            oTotal.DefaultValue = 0
            .Columns.Add(oTotal)

            Dim oComment As New DataColumn(FieldNames.Comment, GetType(String))
            oComment.DefaultValue = ""
            .Columns.Add(oComment)

            Dim oImportedFromFile As New DataColumn(FieldNames.ImportedFromFile, GetType(Boolean))
            oImportedFromFile.DefaultValue = False
            .Columns.Add(oImportedFromFile)

            Dim oFileName As New DataColumn(FieldNames.FileName, GetType(String))
            oFileName.DefaultValue = ""
            .Columns.Add(oFileName)

            Dim oDeletedDate As New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' With this default a new row counts as live: the RecordData setter compares
            ' DeletedDate against EmptyDateValue.
            oDeletedDate.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(oDeletedDate)

            Dim oCreatedDateTime As New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(oCreatedDateTime)

            Dim oConcurTimeStamp As New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' The ConcurTimeStamp getter returns Nothing for a DBNull value, so a new row has no
            ' timestamp until a save reads one back.
            oConcurTimeStamp.DefaultValue = Nothing
            .Columns.Add(oConcurTimeStamp)
        End With

    End Sub

#End Region

End Class
