' Maps one row of [dbo].[PackType] onto a business object whose state lives in the inherited
' DataRow mDataRow, with OldId, mbIsNew and RecordIsDeleted recording which stored row it stands
' for. Properties read and write mDataRow directly. SaveRecord validates locally, checks the code
' and timestamp against the database, then runs an INSERT or a timestamp-guarded UPDATE and copies
' the new id and stamp back into the row. DeleteRecord opens the row, refuses while DespatchCost,
' Product or SeedBatch rows still use it, then runs the delete command, audits and broadcasts. The
' nested FilterArguments and FieldNames classes give the column names and filter values that every
' query helper builds its WHERE clause from.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core.Data
Imports System.Text
Imports System.Linq

''' <summary>
''' Business object for one pack type row held in mDataRow. Web and web-service clients route saves,
''' deletes and lists through DalvaVanProvider, while other clients run SQL against [dbo].[PackType]
''' directly. Deletes are soft, through DeletedDate.
''' </summary>
<DataContract()>
Public Class PackType
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements ICharacteristicType

    ''' <summary>
    ''' Column name shown in lists, returned by DisplayMember. It is also the Case label in
    ''' GetPropertysFieldName, so it must keep matching the PackTypeDescription property name for
    ''' filter expressions on that property to resolve.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackTypeDescription"
    Public Const ClassNameToText As String = "Pack Type"
    ''' <summary>
    ''' Bracketed table name used as the key for every filter parameter, in LIST_SQL, by TableName
    ''' and by GetMaxTimestamp. Shadows hides the base constant, so base code reading TABLE_NAME
    ''' through the base type does not see this value.
    ''' </summary>
    Public Shadows Const TABLE_NAME As String = "[dbo].[PackType]"

    ''' <summary>
    ''' Cache for the PackagingMaterialSet property. It is created on first read and reopened
    ''' whenever its ID no longer matches PackagingMaterialSetId.
    ''' </summary>
    Private _packagingMaterialSet As PackagingMaterialSet
    Public SkipDbUniquesness As Boolean 'Used for importing, when required not to check for dupes - Primary key mapped

    ' Message displayed when edit conflict occurs.
    Private Const ConcurrencyErrorMessage As String = "This record has been modified " + _
        "by another user."

#Region "Filter Properties"

    ''' <summary>
    ''' Lets base-class helpers build filters with PackType's own defaults, including the
    ''' deleted-date parameter added in the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return (New PackType.FilterArguments())
    End Function

    ''' <summary>
    ''' Typed filter builder for [dbo].[PackType]. Each property setter adds one condition keyed by
    ''' table and column, and the optional argument picks the comparison operator. The getters read
    ''' back the stored value, or the given default when no condition was set.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base default deleted-date condition. Callers that
            ' want only their own conditions call ClearFilterParameters first, as OpenRecord and
            ' the duplicate check do.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator is passed as the property index. For example .Id("&lt;&gt;") = 7 adds
        ''' PackTypeId &lt;&gt; 7, while .Id = 7 uses the default "=".
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
        End Property

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Adds a from/to condition on DeletedDate, in place of a single comparison from the
        ''' DeletedDate property.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to test whether the stored stamp still equals
        ''' the one this object loaded. The getter uses the generic overload because a Byte()
        ''' default of Nothing gives no type to infer from.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
        End Property

        Public Property SsccType(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.SsccType, DbType.AnsiString, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.SsccType, "")
            End Get
        End Property

        Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetId, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.PackagingMaterialSetId, 0)
            End Get
        End Property

        ''' <summary>
        ''' Boolean condition on the DontFilterForHarvesting flag column, sent as DbType.Boolean.
        ''' </summary>
        Public Property DontFilterForHarvesting(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, FieldNames.DontFilterForHarvesting, DbType.Boolean, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.DontFilterForHarvesting, False)
            End Get
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by filters, SQL builders, mDataRow access and mDataTableInit.
    ''' Renaming a column here changes all of them at once.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PackTypeId name the same column, so either works as a filter or row key.
        ''' </summary>
        Public Const Id As String = "PackTypeId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SsccType As String = "SsccType"
        Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
        Public Const DontFilterForHarvesting As String = "DontFilterForHarvesting"
        Public Const SortOrder As String = "SortOrder"

        ''' <summary>
        ''' Column order here matches ToArray, so rows loaded with this SELECT line up with the
        ''' columns mDataTableInit creates.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackTypeId, PackTypeCode, PackTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SsccType, PackagingMaterialSetId, DontFilterForHarvesting, SortOrder FROM [dbo].[PackType]"

        ''' <summary>
        ''' Used by InitDataRow to copy columns into a new row and by GetFieldNames. A column added
        ''' to the table must be added here too, or InitDataRow will not carry it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return (New String() {PackTypeId, _
                PackTypeCode, _
                PackTypeDescription, _
                DeletedDate, _
                CreatedDateTime, _
                ConcurTimeStamp, _
                SsccType, _
                PackagingMaterialSetId, _
                DontFilterForHarvesting, _
                SortOrder})
        End Function

    End Class

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. Only the listed
    ''' property names resolve; DescriptionField, PackagingMaterialSet and the child-list properties
    ''' fall to the Else branch and throw NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String

        Select Case m.Name
            ' The key property is matched by the name "ID", not PackTypeId, and maps to the
            ' PackTypeId column.
            Case "ID"
                fieldName = FieldNames.PackTypeId
            Case "PackTypeCode"
                fieldName = FieldNames.PackTypeCode
            ' The read-only PackTypeDescription property maps here through DISPLAY_FIELDNAME,
            ' which holds that exact name.
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.PackTypeDescription
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case "SsccType"
                fieldName = FieldNames.SsccType
            Case "PackagingMaterialSetId"
                fieldName = FieldNames.PackagingMaterialSetId
            Case "DontFilterForHarvesting"
                fieldName = FieldNames.DontFilterForHarvesting
            Case "SortOrder"
                fieldName = FieldNames.SortOrder
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Fixed caption "Pack Type" used wherever the interface asks for a readable class name.
    ''' </summary>
    Public ReadOnly Property DisplayClassName As String Implements Interfaces.ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    ''' <summary>
    ''' The builder is empty when the length check runs, so no separator is added and the result is
    ''' just PackTypeCode. For example, code "BX" gives "BX". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder()

            'Add display field(s) 

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PackTypeCode)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by this interface search on PackTypeCode, while ValueMember and PrimaryKeyFieldName
    ''' both use PackTypeId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return FieldNames.PackTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return FieldNames.PackTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PackTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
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
    ''' A DBNull id reads as 0, which OpenRecord and DeleteRecord treat as "no record". Setting
    ''' Nothing or DBNull stores DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(Me.mDataRow(FieldNames.PackTypeId)) Then
                Return 0
            Else
                Return Me.mDataRow(FieldNames.PackTypeId)
            End If
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing) OrElse IsDBNull(value) Then
                Me.mDataRow(FieldNames.PackTypeId) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.PackTypeId) = value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.PackTypeCode)> _
    <Required(ErrorMessage:="Code is required")> _
    <StringLength(10)> _
    <DisplayName("Code")> _
    Public Property PackTypeCode() As String
        Get
            ' The getter uses CStr on the raw row value, so it relies on the column default of an
            ' empty string from mDataTableInit rather than DBNull.
            Return CStr(mDataRow(FieldNames.PackTypeCode))
        End Get
        Set(ByVal value As String)
            ' Trim also turns Nothing into an empty string, so the stored code never has
            ' surrounding spaces. This lets the duplicate check and code lookups compare trimmed
            ' values.
            mDataRow(FieldNames.PackTypeCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Writes the PackTypeDescription column. The read-only PackTypeDescription property returns
    ''' the same value, so both names show one field.
    ''' </summary>
    <Required(ErrorMessage:="Description is required")> _
    <StringLength(50)> _
    <DisplayName("Description")> _
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CStr(mDataRow(FieldNames.PackTypeDescription))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.PackTypeDescription) = Trim(value)
        End Set
    End Property

    Public ReadOnly Property PackTypeDescription() As String
        Get
            Return Me.DescriptionField
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Deleted Date")> _
    Public Property DeletedDate() As Date
        Get
            ' CDate assumes the row holds a date. mDataTableInit and AddNew give the column
            ' EmptyDateValue, so a fresh row reads that value, never DBNull.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing to a Date means Date.MinValue. It is replaced by EmptyDateValue,
            ' so "not deleted" is always stored as that one value, and RecordIsDeleted stays in
            ' step with the column.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default in mDataTableInit, so a row that was never
            ' opened or added can hold DBNull. That case reads as Nothing, which is Date.MinValue.
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return Me.mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp, such as on a row never saved, reads as Nothing. That Nothing is what
            ' the update parameter and IsTimeStampCurrent then receive.
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' At most two characters by the attribute. ValidateRecord further requires exactly two when
    ''' any value is given, and an empty value is allowed.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.SsccType)> _
    <StringLength(2)> _
    <DisplayName("Sscc Type")> _
    Public Property SsccType() As String
        Get
            Return CStr(mDataRow(FieldNames.SsccType))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.SsccType) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetId)> _
    <Required(ErrorMessage:="Packaging Material Set is required")> _
    <UIHint("DDLPackagingMaterialSets")> _
    <DisplayName("Packaging Material Set")> _
    <RadListFilter(True, 0)> _
    Public Property PackagingMaterialSetId() As Integer
        Get
            ' The column default is -1, which the PackagingMaterialSet property treats as "no set"
            ' and answers with a new empty record.
            Return CInt(mDataRow(FieldNames.PackagingMaterialSetId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PackagingMaterialSetId) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily builds one PackagingMaterialSet on the same system arguments and transaction, then
    ''' keeps it in step with PackagingMaterialSetId. The database is read again only when the id
    ''' changes.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSet() As PackagingMaterialSet
        Get
            If _packagingMaterialSet Is Nothing Then
                _packagingMaterialSet = New PackagingMaterialSet(mSysArgs, mDbTransaction)
                _packagingMaterialSet.AddNew()
            End If
            With _packagingMaterialSet
                ' For example, with the cached set holding ID 3 and PackagingMaterialSetId now 5,
                ' record 5 is opened into the same object. When both are 3, the cached object is
                ' returned untouched.
                If (.ID <> Me.PackagingMaterialSetId) Then
                    ' -1 is the column default from mDataTableInit, so a pack type with no set
                    ' gets a blank new set instead of a failed open.
                    If (Me.PackagingMaterialSetId = -1) Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(Me.PackagingMaterialSetId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next read starts fresh. The With block
                            ' still holds the old reference, so .ClassNameAsWords in the message
                            ' stays valid.
                            _packagingMaterialSet = Nothing

                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _packagingMaterialSet
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DontFilterForHarvesting)> _
    <UIHint("CheckBox")> _
    <DisplayName("Dont Filter For Harvesting")> _
    Public Property DontFilterForHarvesting() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.DontFilterForHarvesting))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.DontFilterForHarvesting) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.SortOrder)> _
    <Required(ErrorMessage:="Sort Order is required")> _
    <DisplayName("Sort Order")> _
    Public Property SortOrder() As Integer
        Get
            Return CInt(mDataRow(FieldNames.SortOrder))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SortOrder) = value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new DespatchCost object and runs a fresh query, passing this record's id
    ''' and CreatedDateTime. Results are not cached, so repeated reads hit the database every time.
    ''' </summary>
    Public ReadOnly Property DespatchCosts() As List(Of DespatchCost)
        Get
            Dim despatchCost As DespatchCost = New DespatchCost(mSysArgs, mDbTransaction)

            Return despatchCost.ListAsDespatchCostsByPackTypeId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as DespatchCosts: a new Product object queried by this id and CreatedDateTime
    ''' on every read.
    ''' </summary>
    Public ReadOnly Property Products() As List(Of Product)
        Get
            Dim product As Product = New Product(mSysArgs, mDbTransaction)

            Return product.ListAsProductsByPackTypeId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern again for SeedBatch rows tied to this pack type, queried anew on every read.
    ''' </summary>
    Public ReadOnly Property SeedBatchs() As List(Of SeedBatch)
        Get
            Dim seedBatch As SeedBatch = New SeedBatch(mSysArgs, mDbTransaction)

            Return seedBatch.ListAsSeedBatchsByPackTypeId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property


#End Region

#Region "AddNew/Existing etc."

    ''' <summary>
    ''' Resets this object to an unsaved record. A fresh row gets the column defaults from
    ''' mDataTableInit, OldId becomes 0, and the record counts as not deleted until DeletedDate is
    ''' set.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True

        OldId = 0

        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' Set from the local clock. CreatedDateTime is not among the INSERT columns in
        ' CreateInsertDbCommand, so this value is not written by SaveRecord.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but clears the id and marks the object new, so the next
    ''' SaveRecord inserts a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True

        OldId = 0
        mDataRow("PackTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without querying. Any other value becomes an exact PackTypeId
    ''' filter after the default conditions are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) = True Then
            Return False  'No values supplied at all
        End If

        Dim filterArgs As New PackType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return Me.RecordExists(filterArgs)
    End Function

    ' This method is called when creating a new row in the table.  We have to
    ' pass a new row up to the base class so that it will be constructed properly.
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway PackType supplies a row with this class's schema and defaults. The base
        ' InitDataRow then fills the caller's row from it, using the columns listed in
        ' FieldNames.ToArray.
        Dim baseDataRow As DataRow = (New PackType(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, baseDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Resolves a code to its PackTypeId through the base generic lookup, typed as Integer for this
    ''' table.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackType.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        ' CInt also turns Nothing into 0, so both return RecordNotFound without a query. A value
        ' that cannot convert to Integer throws here instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PackType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Clears the default conditions and opens by exact code. Because codes are trimmed on save,
    ''' the caller should pass a trimmed code.
    ''' </summary>
    Public Function OpenRecordByPackTypeCode(ByVal packTypeCode As String) As IMethodResult
        Dim filterArgs As New PackType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackTypeCode() = packTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same code-only filter as OpenRecordByPackTypeCode, but it only tests for existence and
    ''' leaves this object's data unchanged.
    ''' </summary>
    Public Function RecordExistsForPackTypeCode(ByVal packTypeCode As String) As Boolean
        Dim filterArgs As New PackType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackTypeCode() = packTypeCode
        End With

        Return Me.RecordExists(filterArgs)
    End Function

#End Region

#Region "Save/Validate"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Decides insert or update from mbIsNew, then takes one of two paths. Web and WebService
    ''' clients hand the whole object to DalvaVanProvider. Other clients validate, write with SQL,
    ''' copy the returned id and stamp into mDataRow, audit, accept changes, broadcast, and mark the
    ''' record as saved.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim iMethodResult As IMethodResult = New MethodResult()

        Dim SaveAction As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            SaveAction = IObjectEvents.zalbeRexAction.create
        Else
            SaveAction = IObjectEvents.zalbeRexAction.update
        End If


        ' For web and web-service clients the whole save is handed to DalvaVanProvider. No local
        ' validation, SQL or audit runs on this path.
        Select Case mSysArgs.ClientType
            ' On success the event is broadcast with the current ID. The provider's error text
            ' goes into the result's ErrorMessage, and failure is reported as DataError.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim saveResult As New MethodResult
                With saveResult
                    If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(SaveAction, Me.ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataError
                    End If
                End With
                Return saveResult
        End Select

        ' Cleared first so it is true only when this save ends in a concurrency conflict.
        Me.ReOpenRequired = False

        ' Field rules and the database checks (duplicate code, stale timestamp) add to one list,
        ' so the caller gets all problems at once and nothing is written while any remain.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' With nothing changed, success is returned without running SQL, audit or broadcast.
        ' Validation has still run, so a stale timestamp or duplicate code is reported even for an
        ' unchanged object.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ''Execute the db update command
            Dim iNumRowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

            ' The UPDATE matches only when PackTypeId and ConcurTimeStamp both equal their loaded
            ' values. Zero rows means another save changed the stamp, so the caller must reopen
            ' before trying again.
            If iNumRowsAffected = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DBConcurrencyError)

            Else
                ' Get the Id and concurrency fields back from the stored procedure
                ' and put them into our business object data.
                If mbIsNew Then
                    ' Only inserts read ReturnId, which the INSERT batch fills from
                    ' SCOPE_IDENTITY. Updates keep their existing id.
                    Me.mDataRow(FieldNames.PackTypeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                End If
                ' The constant is never empty, so the new stamp is always copied back. Without
                ' this step the next update would send the old stamp and match no rows.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    Me.mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                End If

                ' The audit runs before AcceptChanges, while the DataRow still holds both its
                ' original and its changed values.
                SaveRecordAudit(SaveAction) 'Save Audits

                Me.mDataRow.AcceptChanges()

                If broadCastEvents Then
                    Broadcast(SaveAction, Me.ID)
                End If

                ' OldId becomes the saved id, so the next UPDATE targets this row through @WhereId
                ' and IsTimeStampCurrent checks the right record.
                Me.OldId = ID

                ' Set new flag to false now that data is saved.
                Me.mbIsNew = False

                iMethodResult.Result = IMethodResult.MethodResultStatus.Success
            End If

        Catch ex As Exception
            ' Any exception, including one from the SQL command or from the audit, is wrapped into
            ' an error result. mbIsNew is not cleared on that path.
            iMethodResult = New MethodResult("Error Saving " & "Pack Type", ex)
        End Try

        Return iMethodResult

    End Function

    ''' <summary>
    ''' Pack types have no checked-list children, so this override always throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return (MyBase.HasChanges())
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen by mbIsNew, while bIsInsert only decides the timestamp
    ''' parameter direction. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Inserts every stored column except PackTypeId, CreatedDateTime and ConcurTimeStamp.
    ''' Parameter names equal the column names so SaveRecordDbCommandCreateAddParameters can fill
    ''' them.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[PackType](")
        sb.Append(FieldNames.PackTypeCode)
        sb.Append(", ")
        sb.Append(FieldNames.PackTypeDescription)
        sb.Append(", ")
        sb.Append(FieldNames.DeletedDate)
        sb.Append(", ")
        sb.Append(FieldNames.SsccType)
        sb.Append(", ")
        sb.Append(FieldNames.PackagingMaterialSetId)
        sb.Append(", ")
        sb.Append(FieldNames.DontFilterForHarvesting)
        sb.Append(", ")
        sb.Append(FieldNames.SortOrder)

        sb.Append(") VALUES(")
        sb.Append(" @")
        sb.Append(FieldNames.PackTypeCode)
        sb.Append(", @")
        sb.Append(FieldNames.PackTypeDescription)
        sb.Append(", @")
        sb.Append(FieldNames.DeletedDate)
        sb.Append(", @")
        sb.Append(FieldNames.SsccType)
        sb.Append(", @")
        sb.Append(FieldNames.PackagingMaterialSetId)
        sb.Append(", @")
        sb.Append(FieldNames.DontFilterForHarvesting)
        sb.Append(", @")
        sb.Append(FieldNames.SortOrder)

        ' In SQL Server, SCOPE_IDENTITY returns the identity created by this INSERT in the same
        ' scope. The follow-up SELECT uses it to return both the new id and the stamp in one round
        ' trip.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackType] WHERE PackTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[PackType] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet())
        ' Matching on ConcurTimeStamp is the concurrency guard: a row saved elsewhere since
        ' loading has a new stamp and is not updated, and SaveRecord sees zero rows affected.
        sb.Append(" WHERE PackTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackType] WHERE PackTypeId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PackTypeCode, DbType.String, Me.PackTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PackTypeDescription, DbType.String, Me.DescriptionField)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.SsccType, DbType.String, Me.SsccType)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialSetId, DbType.Int32, Me.PackagingMaterialSetId)
        myDb.AddInParameter(myDbCommand, FieldNames.DontFilterForHarvesting, DbType.Boolean, Me.DontFilterForHarvesting)
        myDb.AddInParameter(myDbCommand, FieldNames.SortOrder, DbType.Int32, Me.SortOrder)

        ' The command is cast to SqlCommand to set the binary parameter's direction, so this path
        ' needs the SQL Server provider; any other command type throws InvalidCastException.
        Dim myParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter only receives one. An update sends the
        ' loaded stamp for the WHERE clause and gets the new one back.
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks that need no database: required code, description and set id, and an SSCC type of
    ''' exactly two characters when one is given. Each failure names its column so the UI can mark
    ''' the field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ''Test for required fields
        If String.IsNullOrEmpty(Me.PackTypeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.DescriptionField) Then
            errors.Add(New ValidateRecordResult(FieldNames.PackTypeDescription, "Description must be specified."))
        End If
        ' Nothing compares as 0 for an Integer, so only an id of 0 is rejected here.
        If Me.PackagingMaterialSetId = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSetId, "Packaging Material Set must be specified."))
        End If

        ' For example, "A" or "ABC" fails, while "AB" or an empty value passes.
        If String.IsNullOrEmpty(Me.SsccType) = False Then
            If Me.SsccType.Length <> 2 Then
                errors.Add(New ValidateRecordResult(FieldNames.SsccType, "SSCC Type must be 2 characters in length."))
            End If
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list filled by ValidateRecord: a second row with the same
    ''' code, and a stamp that no longer matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ''Check for duplicate code

        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackTypeCode() = Me.PackTypeCode
            ' Excluding this record's own id lets an existing record save its unchanged code. A
            ' new record has ID 0, so any row with the code counts.
            .Id("<>") = Me.ID
        End With

        ' The message points the user at soft-deleted rows, which hold the same code and block its
        ' reuse until one is reactivated.
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks whether the row stored under OldId still carries the loaded ConcurTimeStamp. OldId is
    ''' used because it names the stored row even after ID changes.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With

        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Non-web clients open the row into this object, check that no DespatchCost, Product or
    ''' SeedBatch rows use it, run DeleteChildren, then the delete command, audit and broadcast. Any
    ''' failing step returns its result and stops the steps after it.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals also compares the boxed type, so this catches an Integer 0; the open step later
        ' reports other missing ids.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where PackTypeId has not been specified.")
        End If

        Dim iMethodResult As IMethodResult

        Select Case mSysArgs.ClientType
            ' Web and web-service clients delegate the delete, including the dependency checks, to
            ' DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                iMethodResult = New MethodResult
                With iMethodResult
                    ' EnforceDelete is passed to the provider too, so web deletes follow the same
                    ' enforce setting as local ones.
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.DataError
                    End If
                End With
                Return iMethodResult
        End Select

        Try
            iMethodResult = Me.OpenRecord(value)
            ' A row already opened with a DeletedDate before the server's current date is treated
            ' as already deleted and returns Success without further work, unless EnforceDelete is
            ' set.
            If iMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return iMethodResult
            End If

            ' Warnings are ignored here (True), so only blocking errors, meaning rows that still
            ' use this pack type, stop the delete.
            iMethodResult = Me.DeleteRecordOK(value, True)
            If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return iMethodResult
            End If

            iMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return iMethodResult
            End If

            Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
            End With

            ' The command is built from an exact id filter. It runs on the same transaction as the
            ' checks above, so they commit or roll back together.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            RecordIsDeleted = True

            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict. It gets the shared foreign-key
            ' message, while other failures return their raw message.
            If TypeOf ex Is SqlClient.SqlException Then
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting '" & "Pack Type" & "' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds one error message by counting rows in each dependent table that use this id as of
    ''' now. For example, 2 Product rows add "Pack Type is currently assigned to 2 &lt;Product
    ''' ClassNameAsWords&gt; record(s), cannot delete". The result starts as RecordNotFound and
    ''' changes to Success only when no error stops it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim isMethodResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, isMethodResult.ErrorMessage, isMethodResult.WarningMessage, ignoreWarnings) Then
                    isMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    isMethodResult.Result = IMethodResult.MethodResultStatus.RecordNotFound
                End If
                Return isMethodResult
        End Select

        Dim myObjName As String = Me.ClassNameAsWords

        Dim myDespatchCost As New DespatchCost(mSysArgs, mDbTransaction)
        ' Date.Now is the date argument for each count, so the check uses the local clock, unlike
        ' the server date used in DeleteRecord.
        Dim lRecordCount As Integer = myDespatchCost.RecordCountByPackTypeId(value, Date.Now)
        If lRecordCount > 0 Then
            isMethodResult.ErrorMessage += myObjName & " is currently assigned to " & lRecordCount & " " & myDespatchCost.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim myProduct As New Product(mSysArgs, mDbTransaction)
        lRecordCount = myProduct.RecordCountByPackTypeId(value, Date.Now)
        If lRecordCount > 0 Then
            isMethodResult.ErrorMessage += myObjName & " is currently assigned to " & lRecordCount & " " & myProduct.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim mySeedBatch As New SeedBatch(mSysArgs, mDbTransaction)
        lRecordCount = mySeedBatch.RecordCountByPackTypeId(value, Date.Now)
        If lRecordCount > 0 Then
            isMethodResult.ErrorMessage += myObjName & " is currently assigned to " & lRecordCount & " " & mySeedBatch.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Any collected error returns the RecordNotFound result with the full message, without
        ' looking at warnings.
        If Len(isMethodResult.ErrorMessage) > 0 Then
            Return isMethodResult
        End If

        ' Without errors, ignoring warnings returns a new Success result. WarningMessage is not
        ' filled by the local checks.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(isMethodResult.WarningMessage) > 0 Then
            Return isMethodResult
        End If

        isMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return isMethodResult
    End Function

    ''' <summary>
    ''' Runs each delete through a fresh PackType built from mSysArgs alone, so the batch does not
    ''' use this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PackType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter keeps only the default deleted-date condition from the FilterArguments
    ''' constructor, and no events are broadcast.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed here. It returns Success so DeleteRecord goes on to the main
    ''' delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pack Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete, the default deleted-date condition is cleared so the filter places no
    ''' limit. Otherwise the constructor's default condition stays.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackType.FilterArguments
        Dim deleteFilterArgs As New PackType.FilterArguments
        If EnforceDelete Then deleteFilterArgs.ClearFilterParameters()
        Return deleteFilterArgs
    End Function

    ''' <summary>
    ''' The constructor's default deleted-date condition is kept, and the set id is added as an
    ''' exact match.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialSetId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments

        filterArgs.PackagingMaterialSetId() = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

    ''' <summary>
    ''' Reactivates through a separate PackType, so this object's row, flags and OldId stay as they
    ''' were. Open and save failures are raised as ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim pType As New PackType(mSysArgs, mDbTransaction)

        Dim iMethodResult As IMethodResult = pType.OpenRecord(value)
        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(iMethodResult.ErrorMessage)

        'Save deleteddate for possible child record reactivations, then update dtreactivated
        Dim originalDeletedDate As DateTime = pType.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also clears RecordIsDeleted. SaveRecord then goes through the
        ' normal checks, so a duplicate active code blocks reactivation. The saved date minus one
        ' minute (for example, 10:30 becomes 10:29) is passed on for child reactivation.
        pType.DeletedDate = Constants.EmptyDateValue
        iMethodResult = pType.SaveRecord()
        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(iMethodResult.ErrorMessage)

        'Reactivate any child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child records are reactivated for pack types, so the date passed by ReActivateRecord is
    ''' not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub


    ' Return an IQueryable of business objects for the table filtered
    ' by the filter arguments.
    Public Function PackTypes() As IQueryable(Of PackType)
        ' Starts from a new FilterArguments, so only its default deleted-date condition applies.
        Return Me.PackTypes(New PackType.FilterArguments)
    End Function

    ''' <summary>
    ''' Loads matching rows with OpenRecordSelect and wraps each in its own PackType on the same
    ''' transaction. SQL runs directly whatever the client type, and the empty order-by leaves row
    ''' order to the database.
    ''' </summary>
    Private Function PackTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackType)
        Dim datTable As DataTable
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim myList As New List(Of PackType)

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each myDataRow As DataRow In datTable.Rows
            Dim pType As New PackType(mSysArgs, mDbTransaction)
            pType.OpenRecordByDataRow(myDataRow)
            myList.Add(pType)
        Next

        ' The list is loaded fully before AsQueryable, so LINQ applied by callers runs in memory,
        ' not as SQL.
        Return myList.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New PackType.FilterArguments)
    End Function

    ''' <summary>
    ''' Web and WebService clients get the provider's table. Others get id, code and description
    ''' with readable column aliases, ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectSql As String
        Dim orderBySql As String
        Dim searchExtra As String

        ' Only an empty OptionalStringArgument is supported. Any named list variant throws, so a
        ' new variant needs its own Case here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                searchExtra = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, sWhereSql, orderBySql, searchExtra)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
    End Function

    ''' <summary>
    ''' The display aliases [Pack Type Code] and [Pack Type Description] become column names in the
    ''' returned DataTable, which code reading the table must use.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PackTypeId, " & _
        FieldNames.PackTypeCode & " As [Pack Type Code], " & _
        FieldNames.PackTypeDescription & " As [Pack Type Description]" & _
        " FROM " & TABLE_NAME

    Const LIST_SQL_ORDER_BY As String = " ORDER BY " & FieldNames.PackTypeDescription

    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID, Code and Description ordered by code then description, through the base helper.
    ''' It adds an Id &gt; -1 condition to the caller's filter object, so a reused filter keeps that
    ''' condition.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim columnSql As String
        Dim orderBySql As String
        Dim pastOrderBySql As String = ""
        Dim sWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                pastOrderBySql = ""
                orderBySql = ""
                columnSql = "SELECT  [dbo].[PackType].PackTypeId As [ID], [dbo].[PackType].PackTypeCode AS [Code], [dbo].[PackType].PackTypeDescription AS [Description]" & _
                " FROM [dbo].[PackType]"

                orderBySql = " ORDER BY [dbo].[PackType].PackTypeCode ASC, [dbo].[PackType].PackTypeDescription ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments()
                ' Rows with negative ids are left out of combo lists.
                ' FetchListForComboControlIncludeNA skips this condition.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, columnSql, sWhereSql, orderBySql, pastOrderBySql)
    End Function

    ''' <summary>
    ''' Checks a row against others in an in-memory table using the code as the only key.
    ''' GetMappedFieldNames turns the code column into the table's column name before the
    ''' comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, _
                                                   ByVal row As DataRow) As Boolean

        Dim arKeyFieldNames() As String = {FieldNames.PackTypeCode}

        arKeyFieldNames = GetMappedFieldNames(arKeyFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, arKeyFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the SELECT text for the grid list and passes it, the WHERE text from the filter, and
    ''' the caller's order-by to the base FetchList. A Nothing filter is replaced with a new one, so
    ''' the default deleted-date condition applies.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New PackType.FilterArguments

        Dim columnOrderBySql As String
        Dim columnWhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                columnWhereSql = ""
                ' Despite its name, this variable holds the SELECT and FROM text, while
                ' columnWhereSql stays empty. PackagingMaterialSetId and DontFilterForHarvesting
                ' are not in this list.
                columnOrderBySql = "SELECT [dbo].[PackType].PackTypeId AS [ID], [dbo].[PackType].PackTypeCode AS [Code], " & _
                    "[dbo].[PackType].PackTypeDescription AS [Description], [dbo].[PackType].DeletedDate AS [Deleted Date], " & _
                    "[dbo].[PackType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackType].SsccType AS [SSCC Type], " & _
                    "[dbo].[PackType].SortOrder AS [Sort Order] " & _
                    "FROM [dbo].[PackType] "


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        'Get order by and where sql statements as strings from the filter arguments object
        Dim columnSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, columnOrderBySql, columnSql, orderBySql, columnWhereSql)
    End Function

    ''' <summary>
    ''' Non-web clients have no named data sets, so every fetchName throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Non-web clients support no generic methods: the call returns False with a message in errmsg,
    ''' not an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike PackTypes(), which passes a new FilterArguments with
    ''' its default condition.
    ''' </summary>
    Public Function ListAsPackTypes() As List(Of PackType)
        Return Me.ListAsPackTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same loading as PackTypes, but returns the List itself. SQL runs directly whatever the
    ''' client type.
    ''' </summary>
    Private Function ListAsPackTypes(ByVal filterArgs As IFilterArguments) As List(Of PackType)
        Dim datTable As DataTable
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim myList As New List(Of PackType)

        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each myDataRow As DataRow In datTable.Rows
            Dim pType As New PackType(mSysArgs, mDbTransaction)
            pType.OpenRecordByDataRow(myDataRow)
            myList.Add(pType)
        Next

        Return myList
    End Function

    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after value. Together with the constructor's default
    ''' condition, this gives PackTypes.
    ''' </summary>
    Public Function PackTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PackType)
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.PackTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackTypesByDeletedDate(ByVal value As Date) As List(Of PackType)
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsPackTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Limits to one packaging material set and to rows whose DeletedDate is on or after
    ''' deletedDate. The ListAs, DataTable and combo variants below build the same filter for their
    ''' own result type.
    ''' </summary>
    Public Function PackTypesByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackType)
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSetId() = value

        Return Me.PackTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSetId() = value

        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackTypesByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackType)
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSetId() = value

        Return Me.ListAsPackTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSetId() = value

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with the same DeletedDate &gt;= value filter as the list helpers, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the pack types under one packaging material set whose DeletedDate is on or after
    ''' deletedDate.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSetId() = value

        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Defines the in-memory schema and defaults that AddNew and InitDataRow rows start with. The
    ''' defaults let the property getters use CStr, CInt, CBool and CDate without DBNull checks,
    ''' except for CreatedDateTime and ConcurTimeStamp.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Create a new datatable object
        mDataTable = New DataTable

        Const CST_STRING_EMPTY As String = ""

        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.PackTypeId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PackTypeCode, GetType(String)) With {.DefaultValue = CST_STRING_EMPTY})
            .Columns.Add(New DataColumn(FieldNames.PackTypeDescription, GetType(String)) With {.DefaultValue = CST_STRING_EMPTY})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default, so this column is DBNull until AddNew sets it or a stored row is loaded.
            ' The CreatedDateTime getter handles that case.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.SsccType, GetType(String)) With {.DefaultValue = CST_STRING_EMPTY})
            ' -1 means no set chosen. The PackagingMaterialSet property answers it with a new
            ' empty set.
            .Columns.Add(New DataColumn(FieldNames.PackagingMaterialSetId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.DontFilterForHarvesting, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.SortOrder, GetType(Int32)) With {.DefaultValue = 0})
        End With
    End Sub

    ''' <summary>
    ''' Returns the largest ConcurTimeStamp in the whole table, deleted rows included. It reads the
    ''' database from SystemArguments.Db, while ExecuteScalar still runs on this object's
    ''' transaction.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        '--------------------------------------------------------------------------------------------------
        'Latest Time Stamp For Over All Setup Table Data Tables
        '--------------------------------------------------------------------------------------------------
        Dim strSql As String = "SELECT MAX(ConcurTimeStamp) FROM {0}"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db

        Try
            Dim myQry As String
            myQry = String.Format(strSql, Me.TableName)
            Dim myCmd As DbCommand
            myCmd = db.GetSqlStringCommand(myQry)
            ' Nothing is the value handed back when the scalar gives no value, such as on an empty
            ' table.
            GetMaxTimestamp = Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myCmd, Nothing)

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Function FetchListForComboControlByDeletedDateIncludeNA(ByVal value As Date) As DataTable
        Dim filterArgs As PackType.FilterArguments = New PackType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Me.FetchListForComboControlIncludeNA(filterArgs)

    End Function

    ''' <summary>
    ''' Same columns and ordering as FetchListForComboControl, but no Id &gt; -1 condition is added,
    ''' so rows with negative ids stay in the list.
    ''' </summary>
    Public Function FetchListForComboControlIncludeNA(ByVal filterArgs As IFilterArguments) As DataTable
        Dim columnSql As String
        Dim orderBySql As String
        Dim pastOrderBySql As String = ""
        Dim sWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                pastOrderBySql = ""
                orderBySql = ""
                columnSql = "SELECT  [dbo].[PackType].PackTypeId As [ID], [dbo].[PackType].PackTypeCode AS [Code], [dbo].[PackType].PackTypeDescription AS [Description]" & _
                " FROM [dbo].[PackType]"

                orderBySql = " ORDER BY .[dbo].[PackType].PackTypeCode ASC, .[dbo].[PackType].PackTypeDescription ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments()

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, columnSql, sWhereSql, orderBySql, pastOrderBySql)
    End Function

    ''' <summary>
    ''' Import check for a pack type code. The generic validator handles a missing or empty code;
    ''' then the code must open an existing record on this instance, or a DataError naming the code
    ''' is returned.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, _
                                            ByVal parentCode As String, _
                                            requiredField As Boolean) As Torvovia.Interfaces.IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        Try
            ' A RecordNotFound result from the generic check means no usable code was given; its
            ' message is replaced with "Pack Type is required".
            Dim oResults As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If oResults.Result = IMethodResult.MethodResultStatus.RecordNotFound Then
                oResults.ErrorMessage = "Pack Type is required"
                Return oResults
            End If

            ' A failed open is turned into an exception so the Catch below reports it as DataError
            ' with the code in the text.
            Dim openResult As IMethodResult = OpenRecordByPackTypeCode(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(openResult.ErrorMessage)
            openResult = Nothing

            ' On success the generic validator's result is returned, and this object now holds the
            ' record found by the code.
            Return oResults
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.DataError, $"Error opening pack type {code}. {ex.Message}")
        End Try
    End Function

#Region "Constructors"

    ''' <summary>
    ''' Creates an object without system arguments or transaction, so data access needs those
    ''' supplied later.
    ''' </summary>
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
    ''' Runs on top of the base setup: sets the caption used in delete messages and marks the class
    ''' as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Gets and sets the row as a dictionary. The getter copies mDataRow through
    ''' DataRowToRecordData; the setter fills the row and then rebuilds the state flags from it.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' Creates the row first when none exists, so RecordDataToDataRow has a row to
                ' fill.
                Me.NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            ' The loaded id becomes OldId, so a later update and timestamp check target this
            ' record.
            OldId = ID

            ' An id of 0 marks the data as unsaved, so SaveRecord will insert. A DeletedDate other
            ' than EmptyDateValue marks it deleted.
            mbIsNew = (mDataRow(FieldNames.PackTypeId) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

End Class
