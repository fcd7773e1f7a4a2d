' Maps one row of the PackrunLabourUnit table (a labour role with its units, rate and quantity,
' attached to a packrun) onto a business object whose typed properties read and write a single
' DataRow, mDataRow. For WCF and Web clients, saving, deleting, listing and generic operations are
' handed to mSysArgs.DalvaVanProvider. Other clients build SQL here and run it through
' Torvovia.Core.Data inside mDbTransaction, and an update is written only when the row's
' ConcurTimeStamp still matches the one loaded. The nested FilterArguments type carries the column
' conditions that lookups, lists, counts and deletes turn into WHERE clauses, while FieldNames
' holds the column names shared by the SQL, the DataTable schema and the command parameters.
' FetchList adds costing columns, which it reduces by recorded downtime when a packrun filter is
' present, and two transactional routines create units from a labour template or recalculate their
' quantities for a run.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Each instance holds at most one record at a time in mDataRow, and AddNew replaces that row
''' outright. For that reason the list methods build a fresh PackrunLabourUnit for each result row
''' rather than reusing this instance.
''' </summary>
<DataContract()> _
Public Class PackrunLabourUnit

    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This constant holds the database field name for the primary display. When the object is loaded as 
    ''' Part of a combo list or Lookup this is field name is used retrieve the displayed text from the database.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LabourRoleId"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and the DeleteChildren error text uses it
    ''' directly, so changing it changes the wording of user-facing messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Labour Unit" ' Human Text for the business object (i.e. the English name of the class in lower case words.

    ' ****************
    ' Attributes
    ' ****************
    Public Const TABLE_NAME As String = "[dbo].[PackrunLabourUnit]"

    ''' <summary>
    ''' Modifiable property that may well change during the object's lifetime.
    ''' </summary>
    Private _labourRole As LabourRole

    ''' <summary>
    ''' Modifiable property that may well change during the object's lifetime.
    ''' </summary>
    Private _packrun As Packrun

    ' Other items that may need to be public to allow the object to function OK - but avoided as much as possible.
    ' ** Warning: Avoid adding items here without good reason.
    Public SkipDbUniquesness As Boolean ' Hides part of the object initialization. OK to keep here.

    ''' <summary>
    ''' Error Message that is given if the record is modified while the user is editing.
    ''' </summary>
    ''' <remarks>Used in VB only.</remarks>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "List SQL"

    ''' <summary>
    ''' SQL Used to create a list of records.
    ''' </summary>
    ''' <remarks>Used in VB only.</remarks>
    Const LIST_SQL As String = "SELECT " +
                               "PackrunLabourUnitId, " +
                               "LabourRoleId As [Labour Role] " +
                               "FROM [dbo].[PackrunLabourUnit]"

    ''' <summary>
    ''' Only ListAsDataTable appends this, and only for its default fetch (an empty
    ''' OptionalStringArgument). It sorts by the numeric role id, whereas FetchListForComboControl
    ''' sorts by the role's description text.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourRoleId"

#End Region

#Region "Object Description"

    ''' <summary>
    ''' Gives the base class filter arguments of this table's own type. Their constructor already
    ''' adds the default deleted-date parameter, so callers begin with that condition in place.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PackrunLabourUnit.FilterArguments
    End Function

    ''' <summary>
    ''' Returns the database field name for a property used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Dim propertyName As String = m.Name
        ' Matches on the member's Name: "ID" maps to PackrunLabourUnitId, and the other supported
        ' names map to identically spelled columns. A member such as the LabourRole or Packrun
        ' navigation property reaches Case Else and throws NotSupportedException naming the
        ' property, so filter expressions can only use stored columns.
        Select Case propertyName
            Case "ID"
                fieldName = FieldNames.PackrunLabourUnitId
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "LabourUnits"
                fieldName = FieldNames.LabourUnits
            Case "Rate"
                fieldName = FieldNames.Rate
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case "PackrunId"
                fieldName = FieldNames.PackrunId
            Case "Quantity"
                fieldName = FieldNames.Quantity
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' Fixed at False for this type, whatever record is loaded.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reuses UniqueDescription, so a unit whose LabourRoleId is 7 renders as "7".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The description is built from LabourRoleId alone, so the number, not the role's
            ' description text, is what appears.
            Dim description As New System.Text.StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(LabourRoleId.ToString)
            Return description.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both resolve to the LabourRoleId column, while
    ''' PrimaryKeyFieldName and ValueMember resolve to PackrunLabourUnitId. Anything bound through
    ''' these members therefore shows the role id and carries the unit id as its value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackrunLabourUnitId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackrunLabourUnitId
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

#Region "Property Meta data"

#Region "Attributes"

    ''' <summary>
    ''' Holds Details of column properties.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter set starts with the table's default deleted-date parameter. Callers
            ' that want only their own conditions call ClearFilterParameters first, as
            ' RecordExists, OpenRecord and IsTimeStampCurrent do before they set Id.
            AddDefaultDeletedDateParameter(PackrunLabourUnit.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ' ************************
        ' PackrunLabourUnitId
        ' ************************

        'Validation properties for the property
        ' Type=System.Int32, DBType=Int32, Size=4
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads back the value stored for this table and column, or the given
                ' default (0 here) when no filter is set. The getter does not use the operator
                ' argument, so Id(">") and Id("=") make the same call and return the same stored
                ' value.
                Return GetFilterValue(Of Integer)(PackrunLabourUnit.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                ' The setter records table, column, DbType, value and operator together.
                ' FieldNames.Id names the PackrunLabourUnitId column, so Id("=") = 12 stores a
                ' PackrunLabourUnitId = 12 condition.
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' LabourRoleId
        ' ************************

        'Validation properties for the property
        ' Type=System.Int32, DBType=Int32, Size=4
        Public Property LabourRoleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Keyed by DISPLAY_FIELDNAME, which holds the same column name as
                ' FieldNames.LabourRoleId, so both spellings address the same filter entry.
                Return GetFilterValue(Of Integer)(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' LabourUnits
        ' ************************

        'Validation properties for the property
        ' Type=System.Decimal, DBType=Decimal, Size=9
        Public Property LabourUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters read back 0 when unset, so a stored filter of 0 and no filter at
                ' all return the same value here.
                Return GetFilterValue(Of Decimal)(PackrunLabourUnit.TABLE_NAME, FieldNames.LabourUnits, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.LabourUnits, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' Rate
        ' ************************

        'Validation properties for the property
        ' Type=System.Decimal, DBType=Decimal, Size=9
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PackrunLabourUnit.TABLE_NAME, FieldNames.Rate, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.Rate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' DeletedDate
        ' ************************

        'Validation properties for the property
        ' Type=System.DateTime, DBType=DateTime, Size=2
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date filters read back Date.MinValue when no DeletedDate condition has been
                ' stored.
                Return GetFilterValue(Of Date)(PackrunLabourUnit.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Stores a from/to pair on DeletedDate through the base SetDateRange, rather than a
            ' single operator comparison.
            SetDateRange(PackrunLabourUnit.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ' ************************
        ' CreatedDateTime
        ' ************************

        'Validation properties for the property
        ' Type=System.DateTime, DBType=DateTime, Size=2
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunLabourUnit.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same range form as DeletedDateRangeSet, applied to CreatedDateTime.
            SetDateRange(PackrunLabourUnit.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ' ************************
        ' ConcurTimeStamp
        ' ************************

        'Validation properties for the property
        ' Type=System.Byte[], DBType=Binary, Size=14
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary filter that reads back Nothing when unset. IsTimeStampCurrent sets it
                ' with "=" so that the match requires the row's current ConcurTimeStamp bytes.
                Return GetFilterValue(Of Byte())(PackrunLabourUnit.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(PackrunLabourUnit.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' PackrunId
        ' ************************

        'Validation properties for the property
        ' Type=System.Int32, DBType=Int32, Size=4
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FetchList reads this with "=": a value above 0 switches on the downtime
                ' adjustment of its cost columns.
                Return GetFilterValue(Of Integer)(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.FieldNames.PackrunId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ' ************************
        ' Quantity
        ' ************************

        'Validation properties for the property
        ' Type=System.Decimal, DBType=Decimal, Size=9
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.FieldNames.Quantity, 0)
            End Get
            Set(ByVal Value As Decimal)
                ' Quantity filters use DbType.Decimal, like LabourUnits and Rate.
                SetFilter(PackrunLabourUnit.TABLE_NAME, PackrunLabourUnit.FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    End Class

    
    ''' <summary>
    ''' Column-name constants shared by the DataTable schema, the command parameters, the filters
    ''' and ToArray. Several SQL strings elsewhere in the class spell the same names literally, so
    ''' renaming a column means changing both places.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and PackrunLabourUnitId hold the same column name: FilterArguments.Id uses the first,
        ''' while the data row and the SQL use the second.
        ''' </summary>
        Public Const Id As String = "PackrunLabourUnitId"

        Public Const PackrunLabourUnitId As String = "PackrunLabourUnitId"
        Public Const LabourRoleId As String = "LabourRoleId"
        Public Const LabourUnits As String = "LabourUnits"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackrunId As String = "PackrunId"
        Public Const Quantity As String = "Quantity"

        ''' <summary>
        ''' The SQL Select Statement for opening a record which is contained in the database table
        ''' </summary>
        ''' <remarks>Used in VB only</remarks>
        Public Const OpenRecordSelect As String = "SELECT " +
                                                    " PackrunLabourUnitId, " +
                                                    "LabourRoleId, " +
                                                    "LabourUnits, " +
                                                    "Rate, " +
                                                    "DeletedDate, " +
                                                    "CreatedDateTime, " +
                                                    "ConcurTimeStamp, " +
                                                    "PackrunId, " +
                                                    "Quantity " +
                                                    "FROM [dbo].[PackrunLabourUnit]"

        Public Shared Function ToArray() As String()
            ' The column order matches OpenRecordSelect. GetFieldNames and InitDataRow both take
            ' this array, so a new column needs adding here as well as to the select text and to
            ' mDataTableInit.
            Return New String() {"PackrunLabourUnitId",
                                 LabourRoleId,
                                 PackrunLabourUnit.FieldNames.LabourUnits,
                                 PackrunLabourUnit.FieldNames.Rate,
                                 PackrunLabourUnit.FieldNames.DeletedDate,
                                 PackrunLabourUnit.FieldNames.CreatedDateTime,
                                 PackrunLabourUnit.FieldNames.ConcurTimeStamp,
                                 PackrunLabourUnit.FieldNames.PackrunId,
                                 PackrunLabourUnit.FieldNames.Quantity}
        End Function

    End Class

#End Region

    ' **************************************


    ' **************************************
    ' Properties Associated with this table
    ' **************************************

#Region "Properties"

    '*******************
    ' PackrunLabourUnitId
    '*******************
    'Type=System.Int32, DbType=Int32, mDataType=Long, mDataSize=4, mScale=255, mPrecision=255, mIsPrimaryKey=True, mIsIdentity=True, mIsNullable=False, mCanModify=True
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the value that OpenRecord, Clone and the RecordData setter
            ' all treat as "no stored record". Otherwise the boxed value in the row is returned as
            ' it stands.
            If IsDBNull(mDataRow(FieldNames.PackrunLabourUnitId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PackrunLabourUnitId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PackrunLabourUnitId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackrunLabourUnitId) = value
            End If
        End Set
    End Property


    '*******************
    ' LabourRoleId
    '*******************
    'Type=System.Int32, DbType=Int32, Size=4, mScale=0, mPrecision=10, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Labour Role"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), Required(ErrorMessage:="Labour Role is required"), UIHint("DDLLabourRoles"), RadListFilter(True, 0)> _
    Public Property LabourRoleId() As Integer
        Get
            ' CInt on DBNull would throw; mDataTableInit prevents that on new rows by giving the
            ' column a default of 0.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property


    ''' <summary>
    ''' Loads the LabourRole matching LabourRoleId on first read and caches it in _labourRole,
    ''' reopening it only when the cached object's ID differs. For example, with LabourRoleId 7 and
    ''' a cached role whose ID is 3, OpenRecord(7) runs, while a LabourRoleId of -1 resets the cache
    ''' to a blank new role. The role is created with this object's mSysArgs and mDbTransaction, so
    ''' it reads inside the same transaction.
    ''' </summary>
    Public ReadOnly Property LabourRole() As LabourRole
        Get
            If _labourRole Is Nothing Then
                _labourRole = New LabourRole(mSysArgs, mDbTransaction)
                _labourRole.AddNew()
            End If
            With _labourRole
                If CInt(.ID) <> LabourRoleId Then
                    If LabourRoleId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(LabourRoleId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Ensure that the next call 'FETCH IT' from the database.
                            _labourRole = Nothing
                            ' The message still takes ClassNameAsWords through the With block,
                            ' because clearing the field does not destroy the object the block
                            ' already holds.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _labourRole
        End Get
    End Property

    '*******************
    ' LabourUnits
    '*******************
    'Type=System.Decimal, DbType=Decimal, Size=9, mScale=4, mPrecision=9, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Labour Units"), RadPropertyKey(TABLE_NAME, FieldNames.LabourUnits), StringLength(12), Required(ErrorMessage:="Labour Units is required")> _
    Public Property LabourUnits() As Decimal
        Get
            ' CDec of the row value; the column default of 0 set in mDataTableInit keeps a new row
            ' from holding DBNull here.
            Return CDec(mDataRow(FieldNames.LabourUnits))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.LabourUnits) = Value
        End Set
    End Property

    '*******************
    ' Rate
    '*******************
    'Type=System.Decimal, DbType=Decimal, Size=9, mScale=4, mPrecision=9, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Rate"), RadPropertyKey(TABLE_NAME, FieldNames.Rate), StringLength(12), Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            ' Rate follows the same pattern as LabourUnits: it is a non-null decimal defaulting to
            ' 0, and ValidateRecord rejects 0.
            Return CDec(mDataRow(FieldNames.Rate))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Rate) = Value
        End Set
    End Property

    '*******************
    ' DeletedDate
    '*******************
    'Type=System.DateTime, DbType=DateTime, Size=2, mScale=3, mPrecision=23, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Unlike CreatedDateTime, there is no DBNull guard here, because both mDataTableInit
            ' and AddNew seed this column with EmptyDateValue.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing (Date.MinValue) is normalised to EmptyDateValue, and every
            ' assignment recomputes RecordIsDeleted: EmptyDateValue means not deleted, and any
            ' other date means deleted. ReActivateRecord relies on this when it assigns
            ' EmptyDateValue to undelete a record.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    '*******************
    ' CreatedDateTime
    '*******************
    'Type=System.DateTime, DbType=DateTime, Size=2, mScale=3, mPrecision=23, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=False
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row built from the schema without AddNew
            ' can hold DBNull. That case returns Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    '*******************
    ' ConcurTimeStamp
    '*******************
    'Type=System.Byte[], DbType=Binary, Size=14, mScale=255, mPrecision=255, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=True, mCanModify=False
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved has no timestamp, and Nothing is returned for it.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord writes this back from the command's output parameter after each
            ' successful save, so the next update's WHERE compares against the newest value.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    '*******************
    ' PackrunId
    '*******************
    'Type=System.Int32, DbType=Int32, Size=4, mScale=0, mPrecision=10, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Packrun"), RadPropertyKey(TABLE_NAME, FieldNames.PackrunId), Required(ErrorMessage:="Packrun is required"), UIHint("DDLPackruns"), RadListFilter(True, 0)> _
    Public Property PackrunId() As Integer
        Get
            ' New rows hold -1 from the mDataTableInit default, and the Packrun property treats -1
            ' as having no packrun yet.
            Return CInt(mDataRow(FieldNames.PackrunId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PackrunId) = Value
        End Set
    End Property


    ''' <summary>
    ''' Uses the same lazy pattern as LabourRole. The packrun is cached in _packrun and reopened
    ''' when its ID differs from PackrunId, and a PackrunId of -1 resets it to a blank record. A
    ''' failed open clears the cache before throwing, so the next read goes back to the database.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Ensure that the next call 'FETCH IT' from the database.
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property


    '*******************
    ' Quantity
    '*******************
    'Type=System.Decimal, DbType=Decimal, Size=9, mScale=4, mPrecision=9, mIsPrimaryKey=False, mIsIdentity=False, mIsNullable=False, mCanModify=True
    <DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, FieldNames.Quantity), StringLength(12)> _
    Public Property Quantity() As Decimal
        Get
            ' Quantity has no Required attribute and ValidateRecord does not check it, so a saved
            ' value of 0 is accepted. CreateFromLabourTemplate and CalculateLabourUnitQuantities
            ' fill it from the packrun.
            Return CDec(mDataRow(FieldNames.Quantity))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Quantity) = Value
        End Set
    End Property

#End Region

#Region "Generic Business Object Area"


#Region "Generic Business Object Methods"


#Region "Add & Clone"

    Public Overrides Sub AddNew()
        ' Resets the identity state before replacing the row: mbIsNew makes the next SaveRecord
        ' insert, and OldId 0 clears the key that updates and timestamp checks use. The new row
        ' then gets the schema defaults, plus the current time and EmptyDateValue for DeletedDate.
        mbIsNew = True

        OldId = 0
        RecordIsDeleted = False

        ' Add A Data Row.
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not among the columns CreateInsertDbCommand writes, so this local
        ' time is never sent to the database on insert.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy: every field value stays, but the key goes
        ' to 0 and mbIsNew to True, so the next SaveRecord inserts a new row. The old
        ' ConcurTimeStamp also stays in the row, but it is not sent, because on insert that
        ' parameter is output only.
        mbIsNew = True

        OldId = 0

        mDataRow(FieldNames.PackrunLabourUnitId) = 0
    End Sub

#End Region

#Region "Validate Record"

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record exists. Any other value goes through CInt, so Nothing becomes 0,
        ' and the filter is cleared first so that only the Id condition applies.
        If IsDBNull(value) Then Return False
        Dim args As New PackrunLabourUnit.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Data Row"

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies an empty schema row from its own mDataTable. The base
        ' InitDataRow uses that row together with FieldNames.ToArray to shape the row passed in.
        Dim dataTableSchema As DataRow = (New PackrunLabourUnit(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, dataTableSchema, FieldNames.ToArray)
    End Sub


#End Region

#Region "FilterArguments from Properties"

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Passes straight through to the base generic lookup, with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "Open Record"


    Public Overrides Function GetFieldNames() As String()
        Return PackrunLabourUnit.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A CInt value of 0 returns NoIdPassed without querying; this includes Nothing, which CInt
        ' turns into 0. Otherwise a cleared filter set to Id = value goes to
        ' OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoIdPassed, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New PackrunLabourUnit.FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region "Save Record"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        ' Insert or Update is fixed from mbIsNew before anything runs. The audit entry and the
        ' broadcast therefore use the state the record had when the save began, even though a
        ' successful insert later sets mbIsNew to False.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' WCF and Web clients hand the save to DalvaVanProvider and never run the local SQL
        ' path below. Every other client type validates the record and writes it directly through
        ' mDb inside mDbTransaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult = New MethodResult
                ' The provider fills methodResult.ErrorMessage by reference. On failure the result
                ' is Exception with that text, and no local validation, audit or broadcast takes
                ' place on this path.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return methodResult

            Case Else
                ' ReOpenRequired is cleared here and set again only when the write affects no
                ' rows, which lets callers tell a concurrency miss apart from other failures.
                Me.ReOpenRequired = False
                ' Validate the record.
                Dim validateResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' The database check appends to the same list, adding ConcurrencyErrorMessage when
                ' IsTimeStampCurrent fails. Any field or concurrency error returns before any SQL
                ' is written.
                ValidateRecordUsingDatabase(validateResults)
                If validateResults.Count > 0 Then
                    Return New MethodResult(validateResults)
                End If
                ' An unchanged record returns Success without writing, auditing or broadcasting,
                ' and mbIsNew and OldId stay as they were.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' mbIsNew is also passed as bIsInsert, which keeps the kind of command and the
                    ' direction of the ConcurTimeStamp parameter in step.
                    Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means no row matched both OldId and the timestamp that
                    ' was sent, so the record must be reopened before it can be saved again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        Me.ReOpenRequired = True

                        ' This call could reported a number of issues - So there is no need for specific Error Message here (or at least it is not likely to be used).
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordWasModified)
                    Else
                        'save the id
                        If mbIsNew Then
                            ' The new identity comes from the ReturnId output parameter, which the
                            ' insert batch fills from SCOPE_IDENTITY().
                            mDataRow(FieldNames.PackrunLabourUnitId) = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                        End If

                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp
                        ' is always copied back from the output parameter, and the next update is
                        ' compared against it.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                        End If

                        'object audit and save
                        Me.SaveRecordAudit(action)
                        ' AcceptChanges runs only after SaveRecordAudit, so the audit is written
                        ' while the row still carries its pending changes.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, Me.ID)
                        End If
                        ' OldId takes the saved key, so the next update's WhereId and
                        ' IsTimeStampCurrent target this row. mbIsNew becomes False so that the
                        ' next save is an update, not a second insert.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception ' SqlException
                    ' mbIsNew is cleared only on the success path, so after an exception a new
                    ' record is still treated as an insert on the next attempt.
                    Dim err As New MethodResult("Error Saving Packrun Labour Unit", ex)

                    Return err ' Database error of some type.
                End Try

                Return result
        End Select

    End Function


    ''' <summary>
    ''' Synchronises the labour roles of one packrun with a checked list: parentId is the PackrunId,
    ''' and checkedValues and unCheckedValues hold LabourRoleIds. WCF and Web clients hand the whole
    ''' job to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return methodResult
            Case Else

                ' On the local path, each checked role gets a new unit unless one already exists
                ' for this packrun and role, and each unchecked role's existing units are deleted.
                ' Processing stops at the first failed save or delete, and work already done here
                ' is not undone by this method.
                Dim intSelectedLabourRoleId As Integer
                Dim intUnSelectedLabourRoleId As Integer
                Dim intPackrunId As Integer = CType(parentId, Integer)
                Dim args As New PackrunLabourUnit.FilterArguments
                With args
                    For I = 0 To checkedValues.Length - 1
                        intSelectedLabourRoleId = CType(checkedValues.GetValue(I), Integer)
                        ' The filter is cleared on every pass so that the previous role's
                        ' condition does not carry over before the new role and packrun are set.
                        .ClearFilterParameters()
                        .LabourRoleId("=") = intSelectedLabourRoleId
                        .PackrunId("=") = intPackrunId
                        If Not RecordExists(args) Then
                            ' AddNew reuses this instance and replaces its current row, so
                            ' afterwards the object holds the last record it added.
                            AddNew()
                            LabourRoleId = intSelectedLabourRoleId
                            PackrunId = intPackrunId
                            Dim methodResult As IMethodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                    For I = 0 To unCheckedValues.Length - 1
                        intUnSelectedLabourRoleId = CType(unCheckedValues.GetValue(I), Integer)
                        .ClearFilterParameters()
                        .PackrunId("=") = intPackrunId
                        .LabourRoleId("=") = intUnSelectedLabourRoleId
                        If RecordExists(args) Then
                            ' EnforceDelete is set on this instance and stays set after the method
                            ' returns. The delete runs with broadcasting off and warnings ignored.
                            EnforceDelete = True
                            Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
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

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If (mbIsNew) Then
            'insert
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'edit
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the SQL text is built. Both commands use the same @-names,
        ' and the update also carries the @WhereId that CreateUpdateDbCommand adds.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        'this function creates the record for savimg a new record
        Dim sql As New System.Text.StringBuilder
        ' Only six columns are written. The key comes from SCOPE_IDENTITY(), and ConcurTimeStamp
        ' is read back from the stored row.
        sql.Append("INSERT INTO [dbo].[PackrunLabourUnit](")
        sql.Append(FieldNames.LabourRoleId)
        sql.Append(", " & FieldNames.LabourUnits)
        sql.Append(", " & FieldNames.Rate)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(", " & FieldNames.PackrunId)
        sql.Append(", " & FieldNames.Quantity)
        sql.Append(") VALUES(")

        sql.Append(" @LabourRoleId")
        sql.Append(", @LabourUnits")
        sql.Append(", @Rate")
        sql.Append(", @DeletedDate")
        sql.Append(", @PackrunId")
        sql.Append(", @Quantity")
        ' The second statement in the same batch reads the new row's identity and ConcurTimeStamp
        ' into the output parameters. SCOPE_IDENTITY() returns the identity generated in the
        ' current scope, so this insert's key is the one picked up.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunLabourUnit] WHERE PackrunLabourUnitId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        'this function creates the update statement for savimg an edited record
        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[PackrunLabourUnit] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet; only the WHERE clause and the
        ' read-back are fixed here.
        sql.Append(SaveRecordUpdateSQLGet())

        ' The timestamp condition makes the update affect no rows when the stored ConcurTimeStamp
        ' differs from the one sent, and SaveRecord reports that as RecordWasModified. For
        ' example, a row loaded with timestamp A and changed elsewhere to B leaves 0 rows updated.
        sql.Append(" WHERE " & FieldNames.PackrunLabourUnitId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp ")
        sql.Append("FROM [dbo].[PackrunLabourUnit] ")
        sql.Append("WHERE " & FieldNames.PackrunLabourUnitId & "=@WhereId")
        Dim updateDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the key the record had when it was loaded or last saved, so the update
        ' targets that original row even if ID has since been changed in memory.
        myDb.AddInParameter(updateDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return updateDbCommand
    End Function


    ''' <summary>
    ''' Parameter names equal the column names, matching the @-placeholders in both SQL texts. The
    ''' values come from the typed getters, so a DBNull in any of these columns throws before the
    ''' command runs.
    ''' </summary>
    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                      ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' LabourRoleId     		Require Non-Nullable Number
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.LabourRoleId)
        ' LabourUnits     		Require Non-Nullable Decimal Number
        myDb.AddInParameter(myDbCommand, FieldNames.LabourUnits, DbType.Decimal, Me.LabourUnits)
        ' Rate     		Require Non-Nullable Decimal Number
        myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, Me.Rate)
        ' DeletedDate     		Require Non-Nullable Date
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' PackrunId     		Require Non-Nullable Number
        myDb.AddInParameter(myDbCommand, FieldNames.PackrunId, DbType.Int32, Me.PackrunId)
        ' Quantity     		Require Non-Nullable Decimal Number
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Decimal, Me.Quantity)
        ' ConcurTimeStamp 		Require Byte Array
        Dim sqlParm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp parameter is output only and is filled by the read-back SELECT.
        ' On update it is InputOutput: it sends the loaded value for the WHERE and brings back the
        ' new one. The cast above requires the Database to produce a SqlCommand.
        If bIsInsert Then
            sqlParm.Direction = System.Data.ParameterDirection.Output
        Else
            sqlParm.Direction = System.Data.ParameterDirection.InputOutput
            sqlParm.Value = Me.ConcurTimeStamp
        End If
        'the extra return parameter is allowed for both add & save
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub


#End Region

#Region "Validate Record"

    ''' <summary>
    ''' Checks only the four required fields, each against 0, and collects every failure rather than
    ''' stopping at the first. For example, a new row with only LabourRoleId and PackrunId set
    ''' returns two errors, for Labour Units and Rate.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If LabourRoleId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Labour Role must be specified."))
        If LabourUnits = 0 Then errors.Add(New ValidateRecordResult(FieldNames.LabourUnits, "Labour Units must be specified."))
        If Rate = 0 Then errors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        If PackrunId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PackrunId, "Packrun must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Validate the record using the database
    ''' </summary>
    ''' <param name="errors">List of validation errors.</param>
    ''' <remarks>Used in VB only.</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Check the concurrency error.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is non-empty, so the check always runs: a cleared filter on
        ' Id = OldId plus the in-memory timestamp is handed to the base overload, which decides
        ' the result.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New PackrunLabourUnit.FilterArguments
        With args
            .ClearFilterParameters()
            ' OldId rather than ID is used, so the check targets the row as it was when loaded.
            .Id("=") = CInt(OldId)
            ' Now Update the ConcurTimeStamp Condition to current value eg.
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region


#End Region

#Region "Delete Record"

    ''' <summary>
    ''' Delete the record.
    ''' </summary>
    ''' <param name="value">Treated as the record Id value.</param>
    ''' <returns>MethodResult.Result will be set to success when done.</returns>
    ''' <remarks>Used in VB only.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' ****************
        ' Public Delete calls private (so that 'enforcedDelete can be properly set)
        If value.Equals(0) Then
            ' Equals also compares types, so only a boxed Integer 0 is caught here; any other
            ' value goes on to the provider or to OpenRecord.
            Return New MethodResult(IMethodResult.MethodResultStatus.NoIdPassed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PackrunLabourUnitId & " has not been specified.")
        End If

        Dim myResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                myResult = New MethodResult
                ' This instance's EnforceDelete flag is passed to the provider along with the id,
                ' and the broadcast follows only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return myResult
            Case Else
                Try
                    ' Open the record first (so that the record object is updated)
                    myResult = OpenRecord(value)
                    ' If the record opens and its DeletedDate is earlier than the server's date,
                    ' Success is returned and nothing is removed, unless EnforceDelete is set. For
                    ' example, a DeletedDate of yesterday with EnforceDelete False returns at
                    ' once.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' Don't delete this object or any children because this is nolonger required too.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult ' some error, could not open the record.
                    End If
                    ' Now in a transaction delete children, any parent joins and any audit trial details.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult ' some error, the delete was vetoed or would fail.
                    End If
                    ' DeleteChildren always returns Success for this type, so this step does not
                    ' block the delete.
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult ' Some error in deleting the children.
                    End If
                    ' Delete the object now!
                    Dim args As New PackrunLabourUnit.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete command is built from a cleared Id filter. The affected-row count
                    ' is not inspected, so Success follows whenever the command runs without an
                    ' exception.
                    Using deleteCommand As DbCommand = CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using
                    ' RecordIsDeleted is set and the delete is audited before the broadcast, the
                    ' same audit-then-broadcast order that SaveRecord uses.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Check if the error is due to a foreign key constraint.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        ' SQL Server error 547 gets a constraint-specific message from
                        ' CoreApplication; any other failure keeps the raw exception text.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packrun Labour Unit' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select


    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.NoIdPassed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' Remote clients get Success or NoIdPassed from the provider, which fills the
                ' error and warning messages by reference.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.NoIdPassed
                End If
                Return methodResult

            Case Else
                Dim objectName As String = ClassNameAsWords
                ' The local checks run in this order: any ErrorMessage returns the result as it
                ' is, ignoreWarnings True returns Success, and a WarningMessage returns the result
                ' unchanged; only when none of these apply is Success set.
                If Len(methodResult.ErrorMessage) > 0 Then
                    ' Could be any error in this check, mainly 'Record has been modified.
                    Return methodResult
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(methodResult.WarningMessage) > 0 Then
                            Return methodResult ' returns a warning. eg. Such as not soon enough.
                        Else
                            methodResult.Result = IMethodResult.MethodResultStatus.Success
                            Return methodResult ' Successfully allowed the delete
                        End If
                    End If
                End If
        End Select

    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance is created with mSysArgs only, without mDbTransaction, and handed to the
        ' base DeleteRecordsByIds.
        Return DeleteRecordsByIds(New PackrunLabourUnit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter still carries the constructor's default deleted-date parameter, so the
        ' rows deleted are those that parameter admits. Events are not broadcast, and warnings are
        ' not ignored.
        Dim args As New PackrunLabourUnit.FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Holds no child deletes for this type. DeleteRecord calls it just before removing the
        ' row, and it always returns Success.
        Try

            ' Delete children of the PackrunLabourUnit Object
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

    End Function


    ''' <summary>
    ''' Return a Filter Object that will match the value passed in for delete purposes.
    ''' </summary>
    ''' <remarks>Only used when Enforced Delete is being used.</remarks>
    Private Function GetDeleteFilterArguments() As PackrunLabourUnit.FilterArguments
        ' With EnforceDelete set, ClearFilterParameters runs on the new arguments before the
        ' caller adds its single condition. Otherwise the arguments keep what their constructor
        ' added, including the default deleted-date parameter.
        Dim args As New PackrunLabourUnit.FilterArguments
        ' Need to set everthing to null and DeletedDate to be setables.
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    Public Function DeleteRecordsByLabourRoleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every unit for one labour role. EnforceDelete decides through
        ' GetDeleteFilterArguments whether the default parameter stays alongside the role
        ' condition.
        Dim args As PackrunLabourUnit.FilterArguments = GetDeleteFilterArguments()
        args.LabourRoleId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Same as DeleteRecordsByLabourRoleId but keyed on PackrunId; the broadcast and warning
        ' flags pass straight through.
        Dim args As PackrunLabourUnit.FilterArguments = GetDeleteFilterArguments()
        args.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate Record"
    ' ReActivate / UnDelete Record 

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Obsolete function - see note in interface - keep as overriding is forced.
        If "DeletedDate".Length = 0 Then Exit Sub
        ' Works on a second instance in the same transaction, so this object's loaded row is left
        ' untouched. Assigning EmptyDateValue to DeletedDate also clears RecordIsDeleted through
        ' the setter, and if either the open or the save fails, ApplicationException is thrown.
        Dim objReActivate As New PackrunLabourUnit(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objReActivate.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The date handed to ReActivateChildRecords is the old deletion time minus one minute, so
        ' 10:30 becomes 10:29. ReActivateChildRecords has an empty body for this type.
        Dim originalDeletedDate As Date = objReActivate.DeletedDate.AddMinutes(-1)
        objReActivate.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue ' Un Deleted a  PackrunLabourUnit
        result = objReActivate.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' ReActivate Child records.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region "List of Objects Functions"

    Public Function PackrunLabourUnits() As IQueryable(Of PackrunLabourUnit)
        ' A new FilterArguments is passed, so the default deleted-date parameter is the only
        ' condition it starts with.
        Return PackrunLabourUnits(New PackrunLabourUnit.FilterArguments)
    End Function

    Private Function PackrunLabourUnits(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackrunLabourUnit)
        Dim list As New List(Of PackrunLabourUnit)
        Dim dataTable As DataTable
        Dim item As PackrunLabourUnit
        ' Selects the same nine columns in the same order as OpenRecordSelect, which lets
        ' OpenRecordByDataRow load each row as though it had been opened on its own.
        Dim selectSql As String = "SELECT " _
                               + " PackrunLabourUnitId, " _
                               + "LabourRoleId, " _
                               + "LabourUnits, " _
                               + "Rate, " _
                               + "DeletedDate, " _
                               + "CreatedDateTime, " _
                               + "ConcurTimeStamp, " _
                               + "PackrunId, " _
                               + "Quantity " _
                               + "FROM [dbo].[PackrunLabourUnit]"
        Dim orderBySql As String = ""
        ' CreateCommand receives filterArgs together with the select text and an empty ORDER BY,
        ' and no separate WHERE string is passed here, unlike ListAsDataTable.
        Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
        End Using
        For Each newDataRow As DataRow In dataTable.Rows
            ' Each item shares mSysArgs and mDbTransaction, so lazy LabourRole and Packrun reads
            ' on the items run in the same transaction.
            item = New PackrunLabourUnit(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(newDataRow)
            list.Add(item)
        Next
        ' AsQueryable wraps an in-memory array, so LINQ applied to the result runs over rows that
        ' have already been fetched rather than going back to the database.
        Return list.ToArray.AsQueryable
    End Function

#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackrunLabourUnit.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' Remote clients receive the provider's table, built from the same filter
                ' arguments.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Locally only the default fetch (an empty OptionalStringArgument) is supported,
                ' and any other name throws. It returns the unit id and the raw LabourRoleId under
                ' the caption "Labour Role", sorted by LabourRoleId.
                Dim fetchName As String = filterArgs.OptionalStringArgument
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Select Case fetchName
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is generated from the stored filter parameters, and CreateCommand
                ' receives it together with the select, ORDER BY and GROUP BY text.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
                End Using
        End Select
    End Function

#End Region

#Region "FetchList - Old Code"

    ''' <summary>
    ''' List only used mainly for Combo Controls Lists (rather than returning the object as a Reader or Dataset or Data List.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Used in VB only. Kept for backward compatibilty.</remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PackrunLabourUnit.FilterArguments)
    End Function


    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim sqlOrderBy As String = ""
                Dim sqlGroupBy As String = ""
                ' Only the default fetch is supported. The LEFT OUTER JOIN keeps units whose
                ' LabourRoleId has no matching LabourRole row, giving them a null "Labour Role",
                ' and the ORDER BY below sorts by role description.
                Dim sqlSelect As String = "SELECT " +
                           " [dbo].[PackrunLabourUnit].PackrunLabourUnitId As [ID], " +
                           "[dbo].[LabourRole].LabourRoleDescription AS [Labour Role] " +
                           "FROM [dbo].[PackrunLabourUnit] " +
                           " LEFT OUTER JOIN [dbo].[LabourRole] ON [dbo].[PackrunLabourUnit].LabourRoleId = [dbo].[LabourRole].LabourRoleId"
                sqlOrderBy = " ORDER BY dbo.LabourRole.LabourRoleDescription ASC"
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim pKey(-1) As String
        ' An empty key array goes to GetMappedFieldNames, and its result names the columns that
        ' IsRecordUniqueInDataTable compares between the row and the table.
        pKey = GetMappedFieldNames(pKey)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, pKey)
    End Function

#End Region


#Region "FetchList"

    ' Mainly used for Dataset or Data List or Data Arrays (rather than returning the object as a Reader.

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' No ordering is supplied by default; callers wanting a sort use the two-argument
        ' overload.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a fresh FilterArguments, so the default fetch can run and the
        ' cast to PackrunLabourUnit.FilterArguments further down has an object to work on.
        If filterArgs Is Nothing Then
            filterArgs = New PackrunLabourUnit.FilterArguments
        End If
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT " +
                            "[dbo].[PackrunLabourUnit].PackrunLabourUnitId AS [ID], " +
                            "[dbo].[LabourRole].LabourRoleId, " +
                            "[dbo].[LabourRole].LabourRoleDescription AS [Labour Role], " +
                            "[dbo].[PackrunLabourUnit].LabourUnits AS [Labour Units], " +
                            "[dbo].[PackrunLabourUnit].Rate AS [Rate], " +
                            "[dbo].[PackrunLabourUnit].DeletedDate AS [Deleted Date], " +
                            "[dbo].[PackrunLabourUnit].ConcurTimeStamp AS [Concur Time Stamp], " +
                            "[dbo].[Packrun].PackrunId, " +
                            "[dbo].[Packrun].PackrunCode AS [Packrun], " +
                            "[dbo].[PackrunLabourUnit].Quantity AS [Quantity] " +
                            "FROM [dbo].[PackrunLabourUnit] " +
                            " INNER JOIN dbo.[LabourRole] ON [dbo].[PackrunLabourUnit].[LabourRoleId] = dbo.[LabourRole].[LabourRoleId] " +
                            "INNER JOIN dbo.[Packrun] ON [dbo].[PackrunLabourUnit].[PackrunId] = dbo.[Packrun].[PackrunId]"
                sqlGroupBy = ""
                ' Alongside the stored fields, this adds computed columns. Hourly Cost starts at
                ' 0.00 and is filled below. Running Hours is the packrun's duration in hours, or 0
                ' when its EndDateTime formats as 31/12/2099 under style 103 (dd/mm/yyyy) or is
                ' null; for example, 08:00 to 10:30 is 150 minutes / 60 = 2.5. Total Cost is
                ' LabourUnits × Rate × Quantity, for example 3 × 20 × 8 = 480, and the two
                ' Adjusted columns start equal to Quantity and Total Cost.
                sqlSelect = "SELECT " +
                            "PackrunLabourUnit.PackrunLabourUnitId AS ID, " +
                            "LabourRole.LabourRoleId, " +
                            "LabourRole.LabourRoleDescription AS [Labour Role], " +
                            "PackrunLabourUnit.LabourUnits AS [Labour Units], " +
                            "PackrunLabourUnit.Rate, " +
                            "PackrunLabourUnit.Quantity, " +
                            "PackrunLabourUnit.DeletedDate AS [Deleted Date], " +
                            "PackrunLabourUnit.ConcurTimeStamp AS [Concur Time Stamp], " +
                            "Packrun.PackrunId, " +
                            "Packrun.PackrunCode AS Packrun, " +
                            "0.00 AS [Hourly Cost], " +
                            "CASE CONVERT(VARCHAR(10), dbo.Packrun.EndDateTime, 103) " +
                            "WHEN '31/12/2099' THEN 0 " +
                            "ELSE ISNULL(ABS(CAST(DATEDIFF(minute, dbo.Packrun.StartDateTime, dbo.Packrun.EndDateTime) AS Decimal) / 60), 0) " +
                            "END AS [Running Hours], " +
                            "CAST(PackrunLabourUnit.LabourUnits * PackrunLabourUnit.Rate AS Decimal(18, 4)) * PackrunLabourUnit.Quantity AS [Total Cost], " +
                            "LabourRole.PieceRate, " +
                            "PackrunLabourUnit.Quantity AS [Quantity Adjusted], " +
                            "CAST(PackrunLabourUnit.LabourUnits * PackrunLabourUnit.Rate AS Decimal(18, 4)) * PackrunLabourUnit.Quantity AS [Total Cost Adjusted] " +
                            "FROM PackrunLabourUnit INNER JOIN LabourRole ON PackrunLabourUnit.LabourRoleId = LabourRole.LabourRoleId " +
                            "INNER JOIN Packrun ON PackrunLabourUnit.PackrunId = Packrun.PackrunId"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The base FetchList runs the query with the stored filters. The result is then treated as
        ' a DataTable and its rows are edited in place before it is returned.
        Dim result As Object = FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

        Try

            ' The following code has been applied to reduce the total Labour cost of a Packrun upon
            ' the specified total downtime for the applicable Packrun duration.


            ' Find a requested Packrun ID if present within the filter arguments.
            If CType(filterArgs, PackrunLabourUnit.FilterArguments).PackrunId("=") > 0 Then

                ' The downtime adjustment runs only when the filter's PackrunId value is above 0.
                ' The packrun is opened here just to read its CreatedDateTime.
                Dim objPackrun As New Packrun(mSysArgs)
                objPackrun.OpenRecord(CType(filterArgs, PackrunLabourUnit.FilterArguments).PackrunId("="))

                ' Instantiate the required Filter Arguments to specify Packrun downtime entries.
                Dim args As New vw_PackrunDowntimeReasons.FilterArguments
                args.PackrunId("=") = CType(filterArgs, PackrunLabourUnit.FilterArguments).PackrunId("=")
                ' Only downtime entries created at or before the packrun's CreatedDateTime are
                ' listed, through the view's own FilterArguments and ListAsDataTable, with no
                ' transaction.
                args.CreatedDateTime("<=") = objPackrun.CreatedDateTime

                ' List all 'turned-off' and 'started-again' events for the specified Packrun.
                Dim datTableDowntime As DataTable = New vw_PackrunDowntimeReasons(mSysArgs, Nothing).ListAsDataTable(args)

                ' Loop through the processed Packrun Labour Units (based on Packrun ID) and deduct duration
                ' of downtime for each combination of labour role (providing matching role application).
                For Each dr As DataRow In CType(result, DataTable).Rows

                    For Each drDowntime As DataRow In datTableDowntime.Rows

                        ' Every downtime row whose LabourRoleId matches the unit's role reduces
                        ' the adjusted values, so several matches deduct several times. For
                        ' example, Quantity 8, LabourUnits 3, Rate 20 and one 1.5-hour downtime
                        ' row give Quantity Adjusted 6.5 and Total Cost Adjusted 480 − 3 × 20 ×
                        ' 1.5 = 390.
                        If CInt(dr.Item(FieldNames.LabourRoleId)) = CInt(drDowntime.Item(FieldNames.LabourRoleId)) Then

                            ' Update the running time applied to each LabourRole operatives time assigned.
                            dr.Item("Quantity Adjusted") = CDec(dr.Item("Quantity Adjusted")) - CDec(drDowntime.Item("Duration"))
                            ' Duration of time worked while 'on downtime' for this material should not be charged (based on Hourly Rate * Quantity).
                            dr.Item("Total Cost Adjusted") = CDec(dr.Item("Total Cost Adjusted")) - (CDec(dr.Item("Labour Units")) * CDec(dr.Item("Rate")) * CDec(drDowntime.Item("Duration")))

                        End If

                    Next

                Next

            End If


            For Each rowResult As DataRow In CType(result, DataTable).Rows

                ' Hourly Cost is set row by row, with or without a packrun filter. Piece-rate
                ' roles divide their total by Running Hours, for example 2 units × 100 quantity ×
                ' 0.5 rate / 4 hours = 25, and keep 0.00 when Running Hours is 0. Other roles get
                ' LabourUnits × Rate, for example 3 × 20 = 60.
                If CBool(rowResult("PieceRate")) Then

                    ' Calculate hourly cost.
                    If CDec(rowResult("Running Hours")) > 0 Then
                        rowResult.Item("Hourly Cost") = CDec(rowResult("Labour Units")) * CDec(rowResult("Quantity")) * CDec(rowResult("Rate")) / CDec(rowResult("Running Hours"))
                    End If

                Else

                    rowResult.Item("Hourly Cost") = CDec(rowResult("Labour Units")) * CDec(rowResult("Rate"))

                End If

            Next

        Catch ex As Exception

        End Try


        ' The catch above is empty, so if the adjustments fail part-way, for instance when
        ' filterArgs is of another FilterArguments type and the cast throws, the table is still
        ' returned with only the changes made up to that point.
        Return result
    End Function

#End Region

#Region "FetchDataSet"

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' Remote clients get the provider's DataSet for any fetchName.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        ' The local path supports no fetch names, so any client type other than
                        ' WCF or Web always gets an exception.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
        ' Should never get here - Code should be returned by others.
    End Function

#End Region


#Region "Generic Perform"

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' Remote clients pass the call through. Locally no method names are handled, so
                ' errmsg names the unsupported method and False is returned.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Web
                ' Same split as the string overload, but with a DataSet payload and the name
                ' reported as a FetchName.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function


#End Region


#End Region

#Region "List As Object Array"

    Public Function ListAsPackrunLabourUnits() As List(Of PackrunLabourUnit)
        ' Passes Nothing as the filter, unlike PackrunLabourUnits(), which passes a new
        ' FilterArguments carrying the default deleted-date parameter.
        Return ListAsPackrunLabourUnits(Nothing)
    End Function

    Private Function ListAsPackrunLabourUnits(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackrunLabourUnit)
        Dim list As New List(Of PackrunLabourUnit)
        Dim dataTable As DataTable
        Dim item As PackrunLabourUnit
        ' Same query and row loading as the private PackrunLabourUnits, but the List itself is
        ' returned rather than a queryable array.
        Dim selectSql As String = "SELECT " _
                               + " PackrunLabourUnitId, " _
                               + "LabourRoleId, " _
                               + "LabourUnits, " _
                               + "Rate, " _
                               + "DeletedDate, " _
                               + "CreatedDateTime, " _
                               + "ConcurTimeStamp, " _
                               + "PackrunId, " _
                               + "Quantity " _
                               + "FROM [dbo].[PackrunLabourUnit]"
        Dim orderBySql As String = ""
        Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
        End Using
        For Each newDataRow As DataRow In dataTable.Rows
            item = New PackrunLabourUnit(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(newDataRow)
            list.Add(item)
        Next
        Return list
    End Function

#End Region


#Region "Methods Generated by a LookupList Property in the Database Dictionary"


    ''' <summary>
    ''' A queryable list of PackrunLabourUnits by the LabourRoleId field.
    ''' </summary>
    ''' <returns></returns>
    Public Function PackrunLabourUnitsByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunLabourUnit)
        'Was FindByLabourRoleIdSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        ' The date is applied with >=, so only units whose DeletedDate is on or after the given
        ' date are returned, together with LabourRoleId = value. The four ByLabourRoleId methods
        ' build this same filter and differ only in the form of the result.
        args.DeletedDate(">=") = deletedDate
        args.LabourRoleId("=") = value
        Return PackrunLabourUnits(args)
    End Function


    ''' <summary>
    ''' List as a data table only by the LabourRoleId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        'Was FindByLabourRoleIdSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.LabourRoleId("=") = value
        ' Goes through ListAsDataTable, so remote clients are served by the provider with these
        ' same two conditions.
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' List as a generic List Of PackrunLabourUnit by the LabourRoleId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsPackrunLabourUnitsByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunLabourUnit)
        'Was FindByLabourRoleIdSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.LabourRoleId("=") = value
        Return ListAsPackrunLabourUnits(args)
    End Function

    ''' <summary>
    ''' FetchListForComboControl by the LabourRoleId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        'Was FindByLabourRoleIdSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.LabourRoleId("=") = value
        ' Goes through FetchListForComboControl, so the result carries the joined role description
        ' as "Labour Role" rather than the raw id.
        Return FetchListForComboControl(args)
    End Function


#End Region

#Region "Methods Generated by a Foreign Key Constraint in the Database Dictionary"


#Region "Methods for LookupListGeneratedFromForeignKey: DeletedDate"

    ''' <summary>
    ''' A queryable list of PackrunLabourUnits by the DeletedDate field.
    ''' </summary>
    ''' <returns></returns>
    Public Function PackrunLabourUnitsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunLabourUnit)
        'Was FindByDeletedDateSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        ' Filters on DeletedDate >= value alone, with no id condition.
        args.DeletedDate(">=") = value
        Return PackrunLabourUnits(args)
    End Function


    ''' <summary>
    ''' List as a data table only by the DeletedDate field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        'Was FindByDeletedDateSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' List as a generic List Of PackrunLabourUnit by the DeletedDate field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsPackrunLabourUnitsByDeletedDate(ByVal value As Date) As List(Of PackrunLabourUnit)
        'Was FindByDeletedDateSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsPackrunLabourUnits(args)
    End Function

    ''' <summary>
    ''' FetchListForComboControl by the DeletedDate field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        'Was FindByDeletedDateSearchPackrunLabourUnit
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

#End Region
#Region "Methods for LookupListGeneratedFromForeignKey: PackrunId"

    ''' <summary>
    ''' A queryable list of PackrunLabourUnits by the PackrunId field.
    ''' </summary>
    ''' <returns></returns>
    Public Function PackrunLabourUnitsByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunLabourUnit)
        'Was FindByPackrunIdPackrunLabourUnits
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunId("=") = value
        ' Same two-condition pattern as the LabourRoleId methods, keyed on PackrunId instead.
        Return PackrunLabourUnits(args)
    End Function


    ''' <summary>
    ''' List as a data table only by the PackrunId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        'Was FindByPackrunIdPackrunLabourUnits
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunId("=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' List as a generic List Of PackrunLabourUnit by the PackrunId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsPackrunLabourUnitsByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunLabourUnit)
        'Was FindByPackrunIdPackrunLabourUnits
        Dim args As New PackrunLabourUnit.FilterArguments
        ' CalculateLabourUnitQuantities calls this with Now, so only units whose DeletedDate is
        ' not earlier than the current time are recalculated.
        args.DeletedDate(">=") = deletedDate
        args.PackrunId("=") = value
        Return ListAsPackrunLabourUnits(args)
    End Function

    ''' <summary>
    ''' FetchListForComboControl by the PackrunId field.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        'Was FindByPackrunIdPackrunLabourUnits
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunId("=") = value
        Return FetchListForComboControl(args)
    End Function

#End Region

#End Region

#Region "Record Count"

#Region "Record Count for Foreign Keys"

    Public Function RecordCountByLabourRoleId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PackrunLabourUnit.FilterArguments
        ' Counts the rows matching DeletedDate >= deletedDate and LabourRoleId = value, using the
        ' base RecordCount.
        args.DeletedDate(">=") = deletedDate
        args.LabourRoleId("=") = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New PackrunLabourUnit.FilterArguments
        ' Counts on the DeletedDate condition alone.
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New PackrunLabourUnit.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunId("=") = value
        Return RecordCount(args)
    End Function


#End Region


#End Region

#Region "Add & Remove & Class Initialization"

    ''' <summary>
    ''' Used in Generating Type Code (Etc). NOT TO BE USED IN APPLICATION Code.
    ''' </summary>
    ''' <remarks>Still alive for compatibilty with older code.</remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Use this New Method to start with - Connects to standard database and sets Default Page (Event) Size.
    ''' </summary>
    ''' <remarks>Preferred Method. Used in VB only.</remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Use this new method if you want the the PackrunLabourUnit being created to be part of a current Database Transaction.
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks>Used in VB only.</remarks>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Use this new method if you want the the Transaction Type being created to be part of a current Database Transaction.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks>Preferred Method. Used in VB only.</remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, _
                   ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Common code for all constructors in both VB & C#.
    ''' </summary>
    ''' <param name="sysArgs">System Arguments (including the dbConnection). If they do not exist, are passed as null.</param>
    ''' <param name="transaction">Optional Database Transaction if needed.</param>
    ''' <remarks>Collects variables in constructors VB & C#.</remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Runs after the base setup. ClassNameAsWords feeds messages such as DeleteRecord's
        ' NoIdPassed text, and UsesDeletedDate is switched on for this type.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Open Database Record"



    Public Overrides Function GetOpenRecordSelect() As String
        ' OpenRecordSelect lists the same columns in the same order as FieldNames.ToArray and
        ' mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function


#End Region

   
#Region "Record Data Methods"

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary through Torvovia.Core.Data; the setter
            ' below reverses this.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first, then the dictionary values overwrite it, and OldId,
            ' mbIsNew and RecordIsDeleted are derived from the result. For example, a
            ' PackrunLabourUnitId of 0 marks the object as new so the next save inserts, while 42
            ' makes the next save an update of row 42.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID ' PrimaryKey field has already been updated
            mbIsNew = CInt(mDataRow(FieldNames.PackrunLabourUnitId)) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Set Create Add Columns of Data Table & return DataTable"

    Protected Overrides Sub mDataTableInit()
        ' The column defaults keep the typed getters from meeting DBNull on a new row: ids and
        ' decimals start at 0 and DeletedDate at EmptyDateValue. CreatedDateTime has no default,
        ' which is why its getter guards against DBNull.
        mDataTable = New DataTable
        With mDataTable
            Dim aColumn As DataColumn
            aColumn = New DataColumn(FieldNames.PackrunLabourUnitId, GetType(Integer))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            ' Add Standard fields

            ' LabourRoleId using value Type System.Int32, SqlDbType Int
            aColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            ' LabourUnits using value Type System.Decimal, SqlDbType Decimal
            aColumn = New DataColumn(FieldNames.LabourUnits, GetType(Decimal))
            aColumn.DefaultValue = CDec(0)
            .Columns.Add(aColumn)
            ' Rate using value Type System.Decimal, SqlDbType Decimal
            aColumn = New DataColumn(FieldNames.Rate, GetType(Decimal))
            aColumn.DefaultValue = CDec(0)
            .Columns.Add(aColumn)
            ' DeletedDate using value Type System.DateTime, SqlDbType DateTime
            aColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            aColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(aColumn)
            ' CreatedDateTime using value Type System.DateTime, SqlDbType DateTime
            aColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(aColumn)
            'ConcurTimeStamp using value Type System.Byte[], SqlDbType Binary
            aColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            aColumn.DefaultValue = Nothing
            .Columns.Add(aColumn)
            ' PackrunId using value Type System.Int32, SqlDbType Int
            aColumn = New DataColumn(FieldNames.PackrunId, GetType(Integer))
            ' A default of -1 rather than 0 means the Packrun property gives an unassigned row a
            ' blank new Packrun instead of calling OpenRecord(0).
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            ' Quantity using value Type System.Decimal, SqlDbType Decimal
            aColumn = New DataColumn(FieldNames.Quantity, GetType(Decimal))
            aColumn.DefaultValue = CDec(0)
            .Columns.Add(aColumn)

        End With


    End Sub

#End Region

#Region "Labour Templates"


    ''' <summary>
    ''' Creates one PackrunLabourUnit for each role of a labour template on run runId, all inside a
    ''' new connection and transaction that commit together or not at all. Object events are cached
    ''' from CacheStart, then either committed after the transaction commits or dropped on any
    ''' failure.
    ''' </summary>
    Public Function CreateFromLabourTemplate(ByVal templateId As Integer, ByVal runId As Integer) As IMethodResult
        Try

            mSysArgs.ObjectEvents.CacheStart()

            Dim dbCon As DbConnection = mSysArgs.Db.CreateConnection()
            Dim dbTrans As DbTransaction = Nothing
            Using dbCon

                dbTrans = Nothing
                dbCon.Open()
                ' Everything below uses dbTrans rather than this object's mDbTransaction, so the
                ' template, its roles and the new units are read and written in this one
                ' transaction.
                dbTrans = dbCon.BeginTransaction()

                Dim methodResult As IMethodResult
                Dim tmpl As New LabourTemplate(mSysArgs, dbTrans)
                methodResult = tmpl.OpenRecord(templateId)

                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(methodResult.ErrorMessage)

                Dim rolesObject As New LabourTemplateRole(mSysArgs, dbTrans)
                ' The roles are those linked to templateId, with Now passed as the date argument.
                Dim roles As List(Of LabourTemplateRole) = rolesObject.ListAsLabourTemplateRolesByLabourTemplateId(templateId, Now)

                For Each rl As LabourTemplateRole In roles
                    Dim labourUnit As New PackrunLabourUnit(mSysArgs, dbTrans)
                    labourUnit.AddNew()
                    labourUnit.LabourRoleId = rl.LabourRoleId
                    labourUnit.LabourUnits = rl.LabourUnits
                    labourUnit.Rate = rl.DefaultRate
                    labourUnit.PackrunId = runId

                    If rl.LabourRole.PieceRate Then
                        ' A piece-rate role with a piece-rate type of -1 or 0 aborts the whole
                        ' template before this role is saved, and the catch turns that into an
                        ' Exception result. Piece-rate quantities come from
                        ' Packrun.GetLabourUnitQuantity for the role's type, and other roles take
                        ' the run's running time.
                        If rl.LabourRole.LabourPieceRateTypeId = -1 OrElse rl.LabourRole.LabourPieceRateTypeId = 0 Then
                            Throw New Exception(String.Format("Template {0} has piece rate roles without piece rate types set. Please set the types and try again.", rl.LabourTemplate.LabourTemplateDescription))
                        End If

                        labourUnit.Quantity = Packrun.GetLabourUnitQuantity(mSysArgs, runId, rl.LabourRole.LabourPieceRateTypeId)
                    Else
                        labourUnit.Quantity = Packrun.GetRunningTime(mSysArgs, runId)
                    End If

                    ' The parameterless SaveRecord goes through the base class. Any failure is
                    ' rethrown, which stops the loop and leaves the transaction uncommitted.
                    methodResult = labourUnit.SaveRecord()

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(methodResult.ErrorMessage)
                    End If

                Next


                ' The commit comes only after every role has saved; an exception before this point
                ' leaves the transaction uncommitted when the Using block disposes the connection.
                dbTrans.Commit()

            End Using


            ' Cached events are committed only after the units themselves are committed.
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
        
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            mSysArgs.ObjectEvents.CacheDrop()

            ' Every failure, including a failed template open, comes back as an Exception result
            ' carrying the exception's message.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

        End Try

    End Function

#End Region

#Region "Packrun Adjustment"


    ''' <summary>
    ''' Recomputes Quantity for every current unit of a run in one new transaction, using the same
    ''' rule as CreateFromLabourTemplate (piece-rate type quantity or running time), and saves each
    ''' unit.
    ''' </summary>
    Public Function CalculateLabourUnitQuantities(ByVal runId As Integer) As IMethodResult
        Dim lstPackrunLabourUnits As New List(Of PackrunLabourUnit)

        Try

            mSysArgs.ObjectEvents.CacheStart()

            Dim dbCon As DbConnection = mSysArgs.Db.CreateConnection()
            Dim dbTrans As DbTransaction = Nothing
            Using dbCon

                dbTrans = Nothing
                dbCon.Open()
                dbTrans = dbCon.BeginTransaction()

                Dim methodResult As IMethodResult

                Dim objPackrunLabourUnit As New PackrunLabourUnit(mSysArgs, dbTrans)
                ' The units are listed through an instance bound to dbTrans, so each listed unit,
                ' and the LabourRole it loads on demand, works inside this transaction.
                lstPackrunLabourUnits = objPackrunLabourUnit.ListAsPackrunLabourUnitsByPackrunId(runId, Now)

                ' With no units found, the transaction commits with nothing written and Success is
                ' returned.
                If lstPackrunLabourUnits.Count > 0 Then

                    For Each labourUnit As PackrunLabourUnit In lstPackrunLabourUnits

                        If labourUnit.LabourRole.PieceRate Then
                            labourUnit.Quantity = Packrun.GetLabourUnitQuantity(mSysArgs, runId, labourUnit.LabourRole.LabourPieceRateTypeId)
                        Else
                            labourUnit.Quantity = Packrun.GetRunningTime(mSysArgs, runId)
                        End If

                        ' Each save runs the full SaveRecord path, including validation and the
                        ' timestamp check. A single failure throws and skips the commit for all
                        ' units.
                        methodResult = labourUnit.SaveRecord()

                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(methodResult.ErrorMessage)
                        End If

                    Next

                End If

                dbTrans.Commit()

            End Using


            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' CacheDrop discards the events gathered since CacheStart, since the transaction they
            ' belong to was never committed.
            mSysArgs.ObjectEvents.CacheDrop()

            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

        End Try

    End Function

#End Region

#End Region

End Class
