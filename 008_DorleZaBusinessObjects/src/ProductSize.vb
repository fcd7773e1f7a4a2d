' Maps one row of the ProductSize table to a business object that loads, validates, saves,
' soft-deletes, reactivates and lists product sizes, each tied to a Produce. Field values live in
' the DataRow mDataRow, whose columns and defaults come from mDataTableInit, and every typed
' property reads or writes that row. Queries are described by the nested FilterArguments and
' turned into WHERE text by the shared Data helpers, while FieldNames holds the column names and
' the SELECT used to open records. For the zalbeRexClient and zalbeRexWebClient client types,
' saving, deleting and most listing is handed to DalvaVanProvider; other client types run the SQL
' written here.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Also serves file imports through IFileImportObjectValidator and characteristic pickers through
''' ICharacteristicType. The base-class state OldId, mbIsNew and RecordIsDeleted records which
''' stored row the in-memory row belongs to; AddNew, Clone, RecordData and SaveRecord each set it,
''' and the UPDATE command depends on OldId being right.
''' </summary>
<DataContract()> Public Class ProductSize

    Inherits BaseBusinessClass

    Implements IFileImportObjectValidator

    Implements ICharacteristicType

#Region " Field Name consts "

    ''' <summary>
    ''' Column name of the description. It is the DisplayMember, the DataTable column name and the
    ''' member name GetPropertysFieldName accepts, so changing it moves the column, the property
    ''' mapping and list display together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductSizeDescription"

    ''' <summary>
    ''' Text returned by DisplayClassName and copied into ClassNameAsWords by NewCommon, so it
    ''' appears in user-facing messages such as the delete error.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Size"

    ''' <summary>
    ''' Schema-qualified table name that keys every filter in FilterArguments. The same text is also
    ''' written literally inside the SQL strings and RadPropertyKey attributes, so a rename has to
    ''' touch all of them.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductSize]"

#End Region

#Region " Class Data Mapped "

    ''' <summary>
    ''' Cache behind the Produce property: created on first read and reloaded whenever ProduceId
    ''' moves away from the cached record's ID.
    ''' </summary>
    Private _produce As Produce

    ''' <summary>
    ''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate produce and
    ''' code count query. Existing records are still counted, and the timestamp check runs either
    ''' way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#End Region

#Region " GetPropertysFieldName "

    ''' <summary>
    ''' Translates a property name into its database column for filter expressions. The match is on
    ''' the exact name, e.g. MmCount gives MMCount and the display field name gives itself, while
    ''' any name without a case, DescriptionField included, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "ProductSizeId"
            Case "ProduceId" : Return "ProduceId"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "MmCount" : Return "MMCount"
            Case "MmCountMin" : Return "MMCountMin"
            Case "MmCountMax" : Return "MMCountMax"
            Case "IncludeInTonnesPerHectareCalculation" : Return "IncludeInTonnesPerHectareCalculation"
            Case "SortOrder" : Return "SortOrder"
            Case Else : Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " FilterArguments "

    ''' <summary>
    ''' FilterArguments is used configure filtering for Retrieval functions such as List and Count.
    ''' </summary>
    ''' <remarks>In the set Default empty string "" means that the filter is ignored (no filtering).</remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Class Filter Properties "

        ''' <summary>
        ''' Each filter property stores or reads one value under the table and column pair. The
        ''' optional operator picks the comparison, so Id("&lt;&gt;") = 5 adds a not-equal condition
        ''' while a plain Id = 5 uses equality; reading a filter that was never set returns the
        ''' fallback given, here 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                ' Code and description filters go out as DbType.AnsiString, matching the VARCHAR
                ' columns noted in mDataTableInit, whereas SaveRecordDbCommandCreateAddParameters
                ' sends the same values as DbType.String.
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, ProductSize.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Most list and count helpers below set this with the "&gt;=" operator to bound results by
        ''' deletion date. The getter fallback Nothing is DateTime.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to pair on DeletedDate through the base SetDateRange instead of a single
        ''' operator value.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' IsTimeStampCurrent pairs this with Id to look up the row by key and stored stamp
        ''' together.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' MMCount is a text column, so this filter compares strings, unlike the integer Min and
        ''' Max filters that follow.
        ''' </summary>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MMCount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property MmCountMin(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MMCountMin", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MMCountMin", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property MmCountMax(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MMCountMax", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MMCountMax", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property IncludeInTonnesPerHectareCalculation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInTonnesPerHectareCalculation", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInTonnesPerHectareCalculation", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property


#End Region

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter added below.
        ''' Methods that need a different starting set call ClearFilterParameters first, as
        ''' RecordExists, OpenRecord and IsTimeStampCurrent do; those that do not keep it.
        ''' </summary>
        Public Sub New()

            MyBase.New()

            'Add default filter parameters
            AddDefaultDeletedDateParameter(ProductSize.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region " CreateInstanceOfFilterArguments "

    ''' <summary>
    ''' Create a FilterArguments for use with the DbCommand Create functions CreateSelectDbCommand, CreateCountDbCommand, CreateInsertDbCommand and CreateDeleteDbCommand.
    ''' FilterArguments only contains parameters that are used to filter the SQL Statement in the statement's WHERE clause.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        ' Gives base-class retrieval functions this table's own filter set, so its column
        ' properties and default parameter apply.
        Return New ProductSize.FilterArguments

    End Function

#End Region

#Region " Field Name consts used by: List/Fetch functions "

    Public Class FieldNames

        ''' <summary>
        ''' Column list in the same order as OpenRecordSelect. GetFieldNames and InitDataRow pass it
        ''' on, so adding a column means extending this array, the constants, the SELECT text and
        ''' mDataTableInit together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"ProductSizeId", _
                    ProduceId, _
                    ProductSizeCode, _
                    ProductSizeDescription, _
                    DeletedDate, _
                    CreatedDateTime, _
                    ConcurTimeStamp, _
                    MmCount, _
                    MmCountMin, _
                    MmCountMax, _
                    IncludeInTonnesPerHectareCalculation, _
                    SortOrder}
        End Function

        ''' <summary>
        ''' Id and ProductSizeId both name the key column, so either can serve as a list value
        ''' member.
        ''' </summary>
        Public Const Id As String = "ProductSizeId" 'Used in DropDownLists and ListBoxes
        Public Const ProductSizeId As String = "ProductSizeId" 'Used in DropDownLists and ListBoxes
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const MmCountMax As String = "MMCountMax"
        Public Const IncludeInTonnesPerHectareCalculation As String = "IncludeInTonnesPerHectareCalculation"
        Public Const SortOrder As String = "SortOrder"

        ''' <summary>
        ''' Full-column SELECT with no WHERE; ProductSizes and ListAsProductSizes run it through
        ''' Data.CreateCommand with their filters, and GetOpenRecordSelect hands it to the base
        ''' class.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductSizeId, ProduceId, ProductSizeCode, ProductSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MMCount, MMCountMin, MMCountMax, IncludeInTonnesPerHectareCalculation, SortOrder FROM [dbo].[ProductSize]"

    End Class

#End Region

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the in-memory stamp no longer matches the stored
    ''' row, which stops SaveRecord before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " List vars "

    ''' <summary>
    ''' Grid query with friendly column aliases; ListAsDataTable uses it only when
    ''' OptionalStringArgument is empty and appends LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT ProductSizeId, ProductSizeCode As [Product Size Code], ProductSizeDescription As [Product Size Description] FROM [dbo].[ProductSize]"

    Private Const LIST_SQL_ORDER_BY As String = _
        " ORDER BY ProductSizeDescription"

#End Region

    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns False unconditionally, opting this class out of whatever the base class gates on
    ''' this flag.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region " UniqueDescription "

    ''' <summary>
    ''' Bound controls and string conversions therefore show the size code rather than the type
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Return a DESC String that a user would see for this record
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This is used for UI controls such as TabPage.Text or Window Title so the user knows which record they are viewing.</remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            ' The builder starts empty, so the result is ProductSizeCode alone, e.g. a code of L
            ' yields L.
            Dim desc As New StringBuilder
            If desc.Length > 0 Then desc.Append(", ")
            desc.Append(ProductSizeCode)
            Return desc.ToString

        End Get
    End Property

#End Region

    ''' <summary>
    ''' Names the code column as the member ICharacteristicType consumers search on.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String Implements ICharacteristicType.FindMember
        Get
            Return "ProductSizeCode"
        End Get
    End Property

    ''' <summary>
    ''' Also implements ICharacteristicType.PrimaryKeyId, so both views of the key report the same
    ''' column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "ProductSizeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductSizeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#Region " TableName "

    Public Overrides ReadOnly Property TableName As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " ObjectHasBeenUpdated "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Class Properties "

#Region " ID "

    ''' <summary>
    ''' Key held as Object. A DBNull key reads as 0, the same value the column default gives a new
    ''' row, and both Nothing and DBNull are written back as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("ProductSizeId")) Then
                Return 0
            Else
                Return mDataRow("ProductSizeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductSizeId") = DBNull.Value
            Else
                mDataRow("ProductSizeId") = value
            End If
        End Set
    End Property

#End Region

#Region " ProduceId "

    ''' <summary>
    ''' Read straight from the row without a DBNull check. A new row holds the column default -1
    ''' until a produce is chosen, and ValidateRecord rejects both -1 and 0.
    ''' </summary>
    <DisplayName("Produce")> <RadPropertyKey("[dbo].[ProductSize]", "ProduceId")> <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Produce is required")> <System.ComponentModel.DataAnnotations.UIHint("DDLProduces")> <RadListFilterAttribute(True, 0)> Public Property ProduceId() As Integer
        Get
            Return mDataRow("ProduceId")
        End Get
        Set(ByVal value As Integer)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            mDataRow("ProduceId") = value

        End Set
    End Property

#End Region

    ''' <summary>
    ''' Only used when FileImporting Data
    ''' </summary>
    Public ReadOnly Property Produce As Produce
        Get

            ' First read creates a blank Produce sharing this object's system arguments and
            ' transaction.
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If

            With _produce

                ' Reloads only when the cached ID differs from ProduceId. Example: cached ID 5 and
                ' ProduceId 7 opens record 7; a ProduceId of -1, the no-produce default, resets
                ' the cache to a blank Produce instead of querying.
                If CType(.ID, Integer) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()


                    Else

                        Dim res As IMethodResult = .OpenRecord(ProduceId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing so the next read starts fresh.
                            ' The With block still holds the instance that failed, so
                            ' ClassNameAsWords in the message is read from it.
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If

                    End If
                End If
            End With

            Return _produce

        End Get
    End Property

#Region " ProductSizeCode "

    <DisplayName("Code")> <RadPropertyKey("[dbo].[ProductSize]", "ProductSizeCode")>
    <System.ComponentModel.DataAnnotations.StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> Public Property ProductSizeCode() As String
        Get
            Return mDataRow("ProductSizeCode")
        End Get
        Set(ByVal value As String)
            ' Trim strips surrounding spaces before storing; the VB Trim function turns Nothing
            ' into an empty string, which ValidateRecord then reports as a missing code.
            mDataRow("ProductSizeCode") = Trim(value)

        End Set
    End Property

#End Region

#Region " ProductSizeDescription "

    <DisplayName("Description")> <RadPropertyKey("[dbo].[ProductSize]", "ProductSizeDescription")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Stored under the ProductSizeDescription column even though the property is named
            ' DescriptionField; trimmed the same way as the code.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)

        End Set
    End Property

#End Region

#Region " DeletedDate "

    <DisplayName("Deleted Date")> <RadPropertyKey("[dbo].[ProductSize]", "DeletedDate")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            If value = Nothing Then value = EmptyDateValue 'Set default date if null
            ' A cleared date, i.e. Nothing, has just been replaced with EmptyDateValue, so
            ' RecordIsDeleted becomes False for it and True for any real date. Setting the date
            ' here is what marks the in-memory record deleted or live.
            RecordIsDeleted = value <> EmptyDateValue
            mDataRow("DeletedDate") = value

        End Set
    End Property

#End Region

#Region " CreatedDateTime "

    <DisplayName("Created Date Time")> <RadPropertyKey("[dbo].[ProductSize]", "CreatedDateTime")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' DBNull until AddNew stamps it. The INSERT column list leaves this column out, so
            ' AddNew's DateTime.Now stays in memory only.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

#End Region

#Region " ConcurTimeStamp "

    <DisplayName("Concur Time Stamp")> <RadPropertyKey("[dbo].[ProductSize]", "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull until a save reads a stamp back from the database; that value is returned
            ' here as Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            'allow Nothing for Concurrency Override purposes
            mDataRow("ConcurTimeStamp") = value

        End Set
    End Property

#End Region

#Region " MmCount "

    <DisplayName("MMCount")> <RadPropertyKey("[dbo].[ProductSize]", "MMCount")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="MMCount is required")> Public Property MmCount() As String
        Get
            ' Free-text count stored trimmed, limited to 50 characters by its attribute.
            Return mDataRow("MMCount")
        End Get
        Set(ByVal value As String)
            mDataRow("MMCount") = Trim(value)

        End Set
    End Property

#End Region

#Region " MmCountMin "

    <DisplayName("MMCount Min")> <RadPropertyKey("[dbo].[ProductSize]", "MMCountMin")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="MMCount Min is required")> Public Property MmCountMin() As Integer
        Get
            ' Plain integers defaulting to 0 in mDataTableInit; ValidateRecord does not compare
            ' Min with Max.
            Return mDataRow("MMCountMin")
        End Get
        Set(ByVal value As Integer)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            mDataRow("MMCountMin") = value

        End Set
    End Property

#End Region

#Region " MmCountMax "

    <DisplayName("MMCount Max")> <RadPropertyKey("[dbo].[ProductSize]", "MMCountMax")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="MMCount Max is required")> Public Property MmCountMax() As Integer
        Get
            Return mDataRow("MMCountMax")
        End Get
        Set(ByVal value As Integer)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            mDataRow("MMCountMax") = value

        End Set
    End Property

#End Region

#Region " IncludeInTonnesPerHectareCalculation "

    <DisplayName("Include In Tonnes Per Hecatre Calculation")> <RadPropertyKey("[dbo].[ProductSize]", "IncludeInTonnesPerHectareCalculation")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property IncludeInTonnesPerHectareCalculation() As Boolean
        Get
            ' Saved with every insert and update, and added as an extra FetchList column only when
            ' either registry flag checked there is on.
            Return mDataRow("IncludeInTonnesPerHectareCalculation")
        End Get
        Set(ByVal value As Boolean)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            mDataRow("IncludeInTonnesPerHectareCalculation") = value

        End Set
    End Property

#End Region

#Region " SortOrder "

    <DisplayName("Sort Order")> <RadPropertyKey("[dbo].[ProductSize]", "SortOrder")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sort Order is required")> Public Property SortOrder() As Integer
        Get
            ' Saved with the record, but the list queries here order by code or description rather
            ' than by this column.
            Return mDataRow("SortOrder")
        End Get
        Set(ByVal value As Integer)
            'Do not validate for Nothing or DBNull Values here as the data type is not nullable
            mDataRow("SortOrder") = value

        End Set
    End Property

#End Region

#End Region

#Region " Database Retrieval "

#Region " AddNew "

    ''' <summary>
    ''' Replaces the current row with a fresh one from CreateDataRow, so unsaved edits to the old
    ''' row are dropped. OldId 0 and mbIsNew True make the next SaveRecord choose the INSERT
    ''' command.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        'New row so initialise any audited fields
        mDataRow("CreatedDateTime") = DateTime.Now
        ' EmptyDateValue is the not-deleted marker used throughout, matching RecordIsDeleted False
        ' above.
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' Keeps every field of the loaded row but marks it new, so the next SaveRecord inserts a copy
    ''' with a fresh identity.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0

        ' The copied ConcurTimeStamp stays in the row; the INSERT path treats that parameter as
        ' output only, so it is replaced on save.
        mDataRow("ProductSizeId") = 0


    End Sub

#End Region

#Region " RecordExists "

    ''' <summary>
    ''' Passes any prepared filter set to the base existence check; the overload below builds one
    ''' from a key.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determine whether a Product Size record already exists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull key returns False without querying. Otherwise the filters are cleared and only
        ' the Int32 Id filter is set.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return RecordExists(filterArgs)

    End Function

#End Region

#Region " InitDataRow "

    ''' <summary>
    ''' Builds a blank row from a throwaway ProductSize so it carries the column defaults from
    ''' mDataTableInit, then lets the base InitDataRow fill the caller's row from it using
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dat As New ProductSize(mSysArgs, mDbTransaction)
        Dim newData As DataRow = dat.mDataTable.NewRow
        InitDataRow(dataRow, newData, FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "

    ''' <summary>
    ''' Looks up the key through the base generic method, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

#End Region

#Region " GetProductSizeFieldNames "

    Public Overrides Function GetFieldNames() As String()

        Return ProductSize.FieldNames.ToArray

    End Function

#End Region

#Region " Open ProductSize Record "

    ''' <summary>
    ''' CType turns Nothing into 0, so Nothing and 0 both return FatalError without a query; a value
    ''' that cannot convert to Integer throws InvalidCastException.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FatalError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Starts from a cleared filter set so the lookup is by key alone.
            .Id() = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens the row matching a produce and code pair, the pair whose duplicates
    ''' ValidateRecordUsingDatabase rejects. ValidateRecordForImport relies on this to load the
    ''' imported size.
    ''' </summary>
    Public Function OpenRecordByProduceIdProductSizeCode(ByVal produceId As Integer, ByVal productSizeCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .ProductSizeCode = productSizeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region " RecordExists By ProduceIdProductSizeCode "

    ''' <summary>
    ''' Same produce and code filter as OpenRecordByProduceIdProductSizeCode, but only answers
    ''' whether a match exists and leaves this object's row untouched.
    ''' </summary>
    Public Function RecordExistsForProduceIdProductSizeCode(ByVal produceId As Integer, ByVal productSizeCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId = produceId
            .ProductSizeCode = productSizeCode
        End With

        Return RecordExists(filterArgs)

    End Function

#End Region

#End Region

#Region " Database Persistence "

#Region " SaveRecord "

    ''' <summary>
    ''' Save Record Method.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Inserts or Updates a record.
    ''' When the record is saved it returns either:
    ''' a) On new record - the newly assigned ID and the current ConcurTimeStamp
    ''' b) On update - the same ID and the updated ConcurTimeStamp
    ''' The updated ID and current ConcurTimeStamp are then updated in the memory data table.
    ''' Object Events are Broadcast using IObservable under the following conditions:
    ''' New Record: SaveMethod=Add
    ''' Existing record: SaveMethod=Update
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As New MethodResult

        Dim eventAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is set to False once the save
        ' succeeds, and the audit and broadcast need the original Add or Update.
        If mbIsNew Then

            eventAction = IObjectEvents.zalbeRexAction.Add

        Else

            eventAction = IObjectEvents.zalbeRexAction.Update

        End If

        Select Case mSysArgs.ClientType
            ' These client types hand the whole save to DalvaVanProvider. Local validation, the
            ' concurrency check, the audit and the ID read-back in the branch below do not run for
            ' them.
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                'Setup parameters for Insert/Update
                Dim res1 As New MethodResult
                With res1
                    ' The provider receives this object and fills ErrorMessage on failure; events
                    ' are broadcast only after it reports success.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(eventAction, ID)
                        End If

                        .Result = IMethodResult.MethodResultStatus.Success

                    Else

                        .Result = IMethodResult.MethodResultStatus.Failure

                    End If
                End With

                Return res1
            Case Else

                'Sugar-client
                'Standard code
                ReOpenRequired = False  'No need to reopen record and detect concurrency

                ' Field checks run first and the database checks append to the same list, so the
                ' caller gets every problem in one result. The uniqueness query needs the final
                ' field values, hence its place after ValidateRecord.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()    'DO FOR BOTH UPDATES & INSERTS
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then

                    Return New MethodResult(errors)

                ElseIf Not HasChanges Then 'That is, if record is unchanged

                    ' A valid but unchanged record reports Success without touching the database,
                    ' so no audit, broadcast or stamp refresh happens.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                End If

                'Setup parameters for Insert/Update
                Try

                    ' Picks INSERT or UPDATE text by mbIsNew and adds the field, timestamp and
                    ' ReturnId parameters.
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'Check for Concurrency Error
                    Dim affectedRecordCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' The UPDATE matches on key and stamp together. Returning Concurrency here
                    ' leaves the in-memory row as edited, and ReOpenRequired tells the caller to
                    ' reload it before trying again.
                    If affectedRecordCount = 0 Then
                        'Concurrency error means: Another user has either DELETED or UPDATED the record since it was opened.
                        ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)

                    End If

                    'Assign newly assigned ID if required & ConcurTimeStamp for object
                    If mbIsNew Then
                        ' The INSERT batch sets @ReturnId from SCOPE_IDENTITY, the identity
                        ' produced by its own insert, and that becomes the row's key.
                        mDataRow("ProductSizeId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    ' Both batches end by reading the row's current stamp into the timestamp
                    ' parameter, so the next UPDATE matches the stamp now stored.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)

                    ' Audit runs after the key is known, so a new record's audit sees its assigned
                    ' ID.
                    SaveRecordAudit(eventAction)

                    ' AcceptChanges makes the current values the row's originals and sets its
                    ' RowState to Unchanged.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(eventAction, ID)

                    ' CreateUpdateDbCommand puts OldId into @WhereId, so OldId must follow the
                    ' saved key; for a new record this is the identity just read back.
                    OldId = ID

                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception

                    ' Any failure while executing or reading back is wrapped with a fixed heading
                    ' and the exception.
                    result = New MethodResult("Error Saving Product Size", ex)

                End Try

                Return result

        End Select

    End Function

#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Save all Checked on Screen List Data against the parent object
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName">Caller of EditCheckedListDialog (ie Sales Contract)</param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' These client types hand the checked-list save to DalvaVanProvider in one call.
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                Dim res1 As New MethodResult
                With res1
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then

                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If

                End With
                Return res1
            Case Else

                'Sugar-client
                Dim productBuyerGroupId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments

                With filterArgs

                    ' For each checked value the filter set is cleared and RecordExists is asked
                    ' with it; when that reports no match a new blank record is added and saved
                    ' without broadcasting, and the first unsuccessful save result is returned at
                    ' once.
                    For x As Integer = 0 To checkedValues.Length - 1

                        Dim checkedProductSizeId As Integer = CType(checkedValues(x), Integer)
                        .ClearFilterParameters()

                        ' The filter here holds no Id, so the test is not tied to
                        ' checkedProductSizeId.
                        If Not RecordExists(filterArgs) Then

                            AddNew()

                            Dim res As IMethodResult = SaveRecord(False)

                            If res.Result <> IMethodResult.MethodResultStatus.Success Then

                                Return res

                            End If

                        End If

                    Next


                    ' Each unchecked value is looked up by Id and, when found, deleted through the
                    ' filter with children; the first failure is returned and earlier deletes are
                    ' not undone here.
                    For x As Integer = 0 To unCheckedValues.Length - 1

                        Dim checkedProductSizeId As Integer = CType(unCheckedValues(x), Integer)
                        .ClearFilterParameters()
                        .Id = checkedProductSizeId

                        If RecordExists(filterArgs) Then

                            ' EnforceDelete is left True on this object after the loop, so later
                            ' deletes through it also force child removal.
                            EnforceDelete = True  'DELETE CHILDREN as well

                            ' Deletes without broadcasting and with warnings ignored.
                            Dim res As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If res.Result <> IMethodResult.MethodResultStatus.Success Then

                                Return res

                            End If

                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

#End Region

#Region " HasChanges "

#Region " Override "

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property

#End Region

#End Region

#Region " SaveRecordDbCommandCreate "

    ''' <summary>
    ''' Call CreateInsertDbCommand or CreateUpdateDbCommand depending on whether the record is new and then call SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    ''' <param name="myDb">Database connection object</param>
    ''' <param name="bIsInsert">Is a New Record</param>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        ' The command type follows mbIsNew while the parameters follow bIsInsert; SaveRecord
        ' passes mbIsNew, so the INSERT text and its output-only timestamp parameter stay paired.
        If mbIsNew Then

            'INSERT
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)

        Else

            'UPDATE
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)

        End If

        ' Parameters are added only after the command text exists, because the Database object
        ' builds the command from that text.
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)


    End Function

#End Region

#Region " Create Insert/Update DbCommands "

#Region " CreateProductSizeInsertDbCommand "

    ''' <summary>
    ''' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list. Each @ name is
    ''' built from the same FieldNames constant used in SaveRecordDbCommandCreateAddParameters, so
    ''' the two must change together.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New StringBuilder
        With sSql
            .Append("INSERT INTO [dbo].[ProductSize](")
            .Append(ProductSize.FieldNames.ProduceId)
            .Append(", " & ProductSize.FieldNames.ProductSizeCode)
            .Append(", " & ProductSize.FieldNames.ProductSizeDescription)
            .Append(", " & ProductSize.FieldNames.DeletedDate)
            .Append(", " & ProductSize.FieldNames.MmCount)
            .Append(", " & ProductSize.FieldNames.MmCountMin)
            .Append(", " & ProductSize.FieldNames.MmCountMax)
            .Append(", " & ProductSize.FieldNames.IncludeInTonnesPerHectareCalculation)
            .Append(", " & ProductSize.FieldNames.SortOrder)
            .Append(") VALUES(")
            .Append(" @" & ProductSize.FieldNames.ProduceId)
            .Append(", @" & ProductSize.FieldNames.ProductSizeCode)
            .Append(", @" & ProductSize.FieldNames.ProductSizeDescription)
            .Append(", @" & ProductSize.FieldNames.DeletedDate)
            .Append(", @" & ProductSize.FieldNames.MmCount)
            .Append(", @" & ProductSize.FieldNames.MmCountMin)
            .Append(", @" & ProductSize.FieldNames.MmCountMax)
            .Append(", @" & ProductSize.FieldNames.IncludeInTonnesPerHectareCalculation)
            .Append(", @" & ProductSize.FieldNames.SortOrder)
            ' SCOPE_IDENTITY keeps the readback on the row just inserted, both for the returned
            ' key and for selecting its new stamp.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " & "@ConcurTimeStamp" & " = ConcurTimeStamp FROM [dbo].[ProductSize] WHERE ProductSizeId= SCOPE_IDENTITY()")
        End With

        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

#End Region

#Region " CreateProductSizeUpdateDbCommand "

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet; this method adds the key and stamp
    ''' match plus the readback.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New StringBuilder
        With sSql
            .Append("UPDATE [dbo].[ProductSize] SET ")
            .Append(SaveRecordUpdateSQLGet())
            ' @WhereId carries OldId and @ConcurTimeStamp carries the stamp read when the record
            ' was loaded, so a row changed since then matches nothing and SaveRecord reports
            ' Concurrency.
            .Append(" WHERE ProductSizeId = @WhereId AND " & "ConcurTimeStamp" & " = @ConcurTimeStamp")
            ' Echoes @WhereId into @ReturnId and reads the refreshed stamp back into
            ' @ConcurTimeStamp for SaveRecord to store.
            .Append("; SELECT @ReturnId=@WhereId, " & "@ConcurTimeStamp" & " = ConcurTimeStamp FROM [dbo].[ProductSize] WHERE ProductSizeId=@WhereId")
        End With

        Dim cmd As DbCommand

        cmd = myDb.GetSqlStringCommand(sSql.ToString)

        'Where clause parameters
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd

    End Function

#End Region

#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

    ''' <summary>
    ''' Adds one input parameter per saved column, named exactly as the @ placeholders in the INSERT
    ''' text and, presumably through SaveRecordUpdateSQLGet, the UPDATE text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        'Setup parameters for Insert/Update
        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, DbType.Int32, ProduceId)
        ' Text values are sent as DbType.String here although the filters use AnsiString for the
        ' same columns.
        myDb.AddInParameter(myDbCommand, FieldNames.ProductSizeCode, DbType.String, ProductSizeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductSizeDescription, DbType.String, DescriptionField)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, FieldNames.MmCount, DbType.String, MmCount)
        myDb.AddInParameter(myDbCommand, FieldNames.MmCountMin, DbType.Int32, MmCountMin)
        myDb.AddInParameter(myDbCommand, FieldNames.MmCountMax, DbType.Int32, MmCountMax)
        myDb.AddInParameter(myDbCommand, FieldNames.IncludeInTonnesPerHectareCalculation, DbType.Boolean, IncludeInTonnesPerHectareCalculation)
        myDb.AddInParameter(myDbCommand, FieldNames.SortOrder, DbType.Int32, SortOrder)

        ' Added straight to the SqlCommand, so myDbCommand must be a SqlClient command or the
        ' CType throws InvalidCastException. For an insert it is output only, filled by the
        ' readback; for an update it carries the current stamp in for the WHERE match and brings
        ' the new one back.
        Dim tmp As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            tmp.Direction = ParameterDirection.Output
        Else
            tmp.Direction = ParameterDirection.InputOutput
            tmp.Value = ConcurTimeStamp
        End If

        ' Added for both commands, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


#End Region

#End Region

#Region " Validate "

#Region " ValidateRecord "

    ''' <summary>
    ''' Properties that are MANDATORY constraints:
    '''         (i)  Numeric DataTypes: Current value is not set to -1.
    '''         (ii) String DataTypes:  Current value is not an empty string.
    ''' Foreign relationships and other conditions that are also MANDATORY should be added to this routine, but as the database holds the Referential Integrity
    ''' constraints (i.e. FK relationships) and database rules (ie: user defined check constraints), you do not need to code for these constraints.
    ''' Instead SQLExceptions are thrown when SQL is executed that violate a database constraint (e.g. Cannot delete parent record as a child record exists etc...)
    ''' VALIDATION NOTE: This can be extended for custom validation via overriding
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Checks presence only: a ProduceId of 0 or -1 and an empty code or description each add
        ' one entry. Example: an untouched new row gives three errors; the StringLength limits on
        ' the properties are not checked here.
        Dim errors As New List(Of IValidateRecordResult)

        'Check Mandatory fields

        If ProduceId = 0 OrElse ProduceId = -1 Then
            ' 0 is tested as well as -1, the column default, so a row whose produce was set to 0
            ' is also rejected.
            errors.Add(New ValidateRecordResult("ProduceId", "Produce must be specified."))
        End If

        If String.IsNullOrEmpty(ProductSizeCode) Then
            errors.Add(New ValidateRecordResult("ProductSizeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(DescriptionField) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Uniqueness is skipped only when SkipDbUniquesness and IsNew are both true.
        If Not (SkipDbUniquesness And IsNew) Then

            'Check for unique record (if not used in ValidateRecord). This MUST always be done last due to the SQL Statement requirements.
            Dim filterArgs As New FilterArguments
            filterArgs.ProduceId = ProduceId
            filterArgs.ProductSizeCode = ProductSizeCode

            ' Excluding the record's own ID lets an existing record pass against itself. Example:
            ' ProduceId 3 and code L with one stored match of ID 12 gives tally 1 and an error
            ' when saving a new record with ID 0, but 0 when saving record 12 itself.
            filterArgs.Id("<>") = ID

            Dim tally As Integer
            ' The count uses the filter set without clearing it, so the constructor's default
            ' DeletedDate parameter stays in it alongside produce, code and id.
            Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(ProductSizeId) AS Tally FROM [dbo].[ProductSize] ")
                tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, command, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult("ProductSizeId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If

        'VALIDATION NOTE: If ConcurTimeStamp is used then check here before the Transaction Begins

        If Not IsTimeStampCurrent() Then

            ' A stale stamp is reported as a validation error, so SaveRecord returns before
            ' building any command.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Compares the stored row identified by OldId with the in-memory stamp through the base
    ''' overload; OldId names the row as it was loaded, which is the row an UPDATE would target.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        'Check Time Stamp Constraint
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' The filter set is cleared so only key and stamp decide the answer.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Delete "

#Region " DeleteRecord "

    ''' <summary>
    ''' For the provider client types the provider performs the whole delete and its checks. For
    ''' others the record is opened, an already-deleted record is accepted as done, DeleteRecordOK
    ''' is consulted, Product children are removed and then the row itself is deleted, in that
    ''' order.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals is true only for a boxed Integer zero; a Long or String zero goes on to the
        ' lookup.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FatalError, "Unable to delete " & ClassNameAsWords & " & record where ProductSizeId has not been specified.")
        End If

        Select Case (mSysArgs.ClientType)
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                Dim res1 As New MethodResult
                With res1
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        .Result = IMethodResult.MethodResultStatus.Success

                    Else

                        .Result = IMethodResult.MethodResultStatus.Failure

                    End If
                End With

                Return res1

            Case Else

                '  Standard code
                Try

                    ' The already-deleted test compares DeletedDate with the server's date, not
                    ' the local clock: an earlier date counts as already deleted and, without
                    ' EnforceDelete, the call succeeds without doing anything.
                    Dim result As IMethodResult

                    'First open record so that related Child records and record can be used.
                    result = OpenRecord(value)

                    'Then attempt deletion
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) _
                        And Not EnforceDelete Then

                        'If record is already deleted and not EnforceDelete, then just ignore as record is already deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    ElseIf result.Result <> IMethodResult.MethodResultStatus.Success Then

                        ' A failed open is returned unchanged, so a missing key reports the open
                        ' error rather than a delete error.
                        Return result

                    End If

                    ' Called with ignoreWarnings True regardless of this method's own argument,
                    ' which only reaches DeleteChildren.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then

                        Return result

                    End If

                    ' Children go first so their rows no longer reference this one when it is
                    ' deleted; the key is converted to Integer here.
                    result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then

                        Return result

                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The delete statement comes from the base CreateDeleteDbCommand using the
                    ' Id-only filter.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' In-memory state is marked deleted before the audit is written, and only
                    ' after the database call returned without error.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    If TypeOf ex Is SqlClient.SqlException Then
                        ' A SqlException with this Number gets its message reworded by
                        ' CreateForeignKeyConstraintErrorMessage. Any other exception falls
                        ' through to the generic message below.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If

                    ' Any other exception, including a SqlException with a different number, is
                    ' reported with this heading and its own message.
                    Return New MethodResult("Error Deleting 'Product Size' Record: " & ex.Message, ex)

                End Try
        End Select

    End Function

#End Region

#Region " DeleteRecordOK "

    ''' <summary>
    ''' The provider path returns the provider's verdict with its error and warning text filled in.
    ''' The other path starts from a FatalError result that this method does not fill with messages,
    ''' then decides from those messages and ignoreWarnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Defaults to FatalError so a branch that forgets to set Result does not report success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.FatalError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                With result
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then

                        .Result = IMethodResult.MethodResultStatus.Success

                    Else

                        .Result = IMethodResult.MethodResultStatus.FatalError

                    End If
                End With

                Return result
            Case Else

                'Sugar-client
                'Method isn't designed for objects with no parent object references.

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

#End Region

#Region " DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The base receives a new ProductSize built from mSysArgs only, so that worker is not
        ' given this object's transaction.
        Return MyBase.DeleteRecordsByIds(New ProductSize(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


#End Region

#Region " DeleteAllRecords "

    ''' <summary>
    ''' Uses a fresh filter set, so no column filter beyond the constructor default applies; deletes
    ''' run without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#End Region

#Region " DeleteChildren "

    ''' <summary>
    ''' Delete Child records
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    ''' <remarks>Calls Child classes directly to get underlying data as EnforceDelete may be set to true</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Any exception raised while deleting children is turned into a failure result naming
        ' Product Size rather than propagating.
        Try

            Dim result As IMethodResult

            'Products
            Dim childProduct As New Product(mSysArgs, mDbTransaction)
            With childProduct
                ' Copies this object's EnforceDelete to the Product worker so a forced delete also
                ' forces the children.
                .EnforceDelete = EnforceDelete

                result = .DeleteRecordsByProductSizeId(CType(value, Integer), broadCastEvents, ignoreWarnings)

            End With

            If result.Result <> IMethodResult.MethodResultStatus.Success Then

                Return result

            Else

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            End If

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Product Size", ex)

        End Try

    End Function

#End Region

#Region " Delete By FK Key "

    ''' <summary>
    ''' Starts from the constructor's default filters; only when EnforceDelete is set are they
    ''' cleared before the caller adds its own filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        If EnforceDelete Then

            'Removes all filters for Delete
            filterArgs.ClearFilterParameters()

        End If


        Return filterArgs

    End Function

#Region " Delete By ProduceId  "

    ''' <summary>
    ''' Deletes every size of one produce through the shared filter rules above, passing the
    ''' broadcast and warning flags on.
    ''' </summary>
    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs

            .ProduceId = value

        End With

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

#End Region

#End Region

#End Region

#Region " ReActivate "

    ''' <summary>
    ''' Reactivate the record by setting the Deletion Date Information
    ''' </summary>
    ''' <param name="value">ID of the product size record</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'Allow Undelete if deleted via DeletedDate field
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Retrieve record that is to be Undeleted.
        Dim record As New ProductSize(mSysArgs, mDbTransaction)
        ' Works on a separate instance sharing the transaction, so this object's loaded row is not
        ' changed. Failing to open or save throws ApplicationException with the result's message.
        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Captured before DeletedDate is cleared on the next line. It is one minute earlier than
        ' the deletion time, e.g. a record deleted at 10:30 passes 10:29 to
        ' ReActivateChildRecords.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        ' EmptyDateValue is the not-deleted marker, and the DeletedDate setter also clears
        ' RecordIsDeleted on that instance.
        record.DeletedDate = EmptyDateValue  'Set so record isn't deleted
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Undelete children
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' UnDelete child records for a ProductSize ID
    ''' </summary>
    ''' <param name="value">ProductSize ID</param>
    ''' <param name="originalDeletedDate"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Lists Products of this size using the date bound from ReActivateRecord and reactivates
        ' each through its own ReActivateRecord; any exception from a child stops the loop.
        Dim ph As New Product(mSysArgs, mDbTransaction)

        'Only undelete product that were deleted by Parent delete 
        Dim parentCollection As List(Of Product) = ph.ListAsProductsByProductSizeId(CType(value, Integer), originalDeletedDate)

        ' Each child reactivates itself by its own ID, so its own children are handled by its own
        ' ReActivateChildRecords.
        For Each dat As Product In parentCollection
            dat.ReActivateRecord(dat.ID)
        Next


    End Sub

#End Region

#Region " List / Fetch "

    ''' <summary>
    ''' Returns a Queryable of ProductSize Business Objects retrieved using default Filter settings
    ''' </summary>
    Public Function ProductSizes() As IQueryable(Of ProductSize)

        ' A fresh filter set means only the constructor's default DeletedDate parameter applies.
        Return ProductSizes(New FilterArguments)

    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter, then wraps each row in its own ProductSize via
    ''' OpenRecordByDataRow.
    ''' </summary>
    Private Function ProductSizes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductSize)

        Dim list As New List(Of ProductSize)
        Dim datTable As DataTable
        Dim dat As ProductSize
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim customWhere As String = String.Empty

        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, customWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            dat = New ProductSize(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            list.Add(dat)
        Next

        ' The queryable sits over an in-memory array, so further LINQ operators run in memory, not
        ' in SQL.
        Return list.ToArray.AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Provider client types get their table from DalvaVanProvider. Others support only an empty
    ''' OptionalStringArgument; any other value throws SystemException before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim groupBy As String
        Dim customWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                ' For these client types the list comes from DalvaVanProvider, and the SQL below is
                ' not used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument

                    Case ""

                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        groupBy = ""

                    Case Else

                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The filters become WHERE text here and go to CreateCommand together with the
                ' order suffix and an empty GROUP BY.
                customWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, customWhere, sqlOrderBy, groupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Return a Data Table used to populate dropdownlist.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl

        ' The INNER JOIN drops any size whose ProduceId has no Produce row. Columns are ID,
        ' Produce Code, Code and Description, ordered by code then description.
        Dim sql As String
        Dim sqlOrderBy As String
        Dim groupBy As String = String.Empty

        sql = "SELECT  [dbo].[ProductSize].ProductSizeId As [ID], [dbo].[Produce].ProduceCode AS [Produce Code], [dbo].[ProductSize].ProductSizeCode AS [Code], [dbo].[ProductSize].ProductSizeDescription AS [Description] FROM [dbo].[ProductSize] INNER JOIN [dbo].[Produce] ON [dbo].[ProductSize].[ProduceId] = [dbo].[Produce].[ProduceId]"
        sqlOrderBy = " ORDER BY [dbo].[ProductSize].ProductSizeCode ASC, [dbo].[ProductSize].ProductSizeDescription ASC"

        Dim filterArgs As New FilterArguments
        ' Adds a key condition above -1 on top of the constructor default before the WHERE text is
        ' built.
        filterArgs.Id(">") = -1
        Dim customWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, customWhere, sqlOrderBy, groupBy)

    End Function

    ''' <summary>
    ''' Return a Data Table used to populate dropdownlist.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        ' Same join and ordering as the parameterless overload, but the fourth column is the
        ' produce description instead of its code.
        Dim sql As String
        Dim sqlOrderBy As String
        Dim groupBy As String
        Dim customWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                groupBy = ""
                sql = "SELECT  [dbo].[ProductSize].ProductSizeId As [ID], [dbo].[ProductSize].ProductSizeCode AS [Code], [dbo].[ProductSize].ProductSizeDescription AS [Description], [dbo].[Produce].ProduceDescription AS [Produce] FROM [dbo].[ProductSize] INNER JOIN [dbo].[Produce] ON [dbo].[ProductSize].[ProduceId] = [dbo].[Produce].[ProduceId]"
                sqlOrderBy = " ORDER BY [dbo].[ProductSize].ProductSizeCode ASC, [dbo].[ProductSize].ProductSizeDescription ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments

                ' The key condition is written into the caller's own filter object, so reusing
                ' that object afterwards keeps it.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        customWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, customWhere, sqlOrderBy, groupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness inside a fetched table is judged on ProductSizeCode alone, mapped through
        ' GetMappedFieldNames, whereas the database check pairs code with ProduceId.
        Dim uniqueFields() As String = {"ProductSizeCode"}
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a fresh one, so its default parameter applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sql As String
        Dim groupBy As String
        Dim customWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                groupBy = ""

                Dim extraColumns As String = ""
                ' The tonnes-per-hectare column appears only when either registry flag is on, so
                ' code reading this result cannot assume that column exists.
                If Registry.AppReg(mSysArgs).UseDorrotiaOnionsDocuments OrElse Registry.AppReg(mSysArgs).UseObreVoDocs Then
                    extraColumns = ", [dbo].[ProductSize].IncludeInTonnesPerHectareCalculation AS [Include In Tonnes Per Hectare Calculation]"
                End If

                ' Joins Produce for its id, description and code and returns the size's editable
                ' columns plus deleted date and stamp; the ORDER BY comes only from orderBySql.
                sql = "SELECT [dbo].[ProductSize].ProductSizeId AS [ID], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce Description ], [dbo].[Produce].ProduceCode AS [Produce Code], [dbo].[ProductSize].ProductSizeCode AS [Code], [dbo].[ProductSize].ProductSizeDescription AS [Description], [dbo].[ProductSize].DeletedDate AS [Deleted Date], [dbo].[ProductSize].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ProductSize].MMCount AS [MMCount], [dbo].[ProductSize].MMCountMin AS [MMCount Min], [dbo].[ProductSize].MMCountMax AS [MMCount Max], [dbo].[ProductSize].SortOrder AS [Sort Order]" & extraColumns & " FROM [dbo].[ProductSize]  INNER JOIN dbo.[Produce] ON [dbo].[ProductSize].[ProduceId] = dbo.[Produce].[ProduceId]"

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        customWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, customWhere, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Outside the provider client types no fetch name is recognised, so each call throws
    ''' SystemException naming the fetch and the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Outside the provider client types every method name is rejected: errmsg is filled and False
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' DataSet variant with the same rule: the provider handles it, otherwise errMsg is set and
    ''' False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexClient, ISystemArguments.ClientTypeIndex.zalbeRexWebClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Returns a Generic List of ProductSize Business Objects
    ''' </summary>
    Public Function ListAsProductSizes() As List(Of ProductSize)

        ' Passes Nothing as the filter, unlike ProductSizes, which passes a fresh FilterArguments.
        Return ListAsProductSizes(Nothing)

    End Function

    ''' <summary>
    ''' Same query and row wrapping as the private ProductSizes, returned as a List instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsProductSizes(ByVal filterArgs As IFilterArguments) As List(Of ProductSize)

        Dim list As New List(Of ProductSize)
        Dim datTable As DataTable
        Dim dat As ProductSize
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim customWhere As String = String.Empty

        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, customWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            dat = New ProductSize(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            list.Add(dat)
        Next

        Return list

    End Function

#End Region

#Region " Extra Methods "

#Region "ProductSizesByProduceId "

    ''' <summary>
    ''' Returns a Generic List of ProductSize Business Objects retrieved using Current Filter settings
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Results can be viewed using ListView or a binded to a DropDownList</remarks>
    Public Function ProductSizesByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductSize)

        ' Keeps sizes of one produce whose DeletedDate is on or after the given date; passing a
        ' later date therefore narrows the result.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId() = value
        End With

        Return ProductSizes(filterArgs)

    End Function

    ''' <summary>
    ''' Returns a DataTable. Calls used for data binding or reporting.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' Same produce and date filter, returned through ListAsDataTable, so provider client types
        ' get their table from DalvaVanProvider.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId() = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a Generic List of ProductSize Business Objects retrieved using Current 
    ''' Filter settings
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Results can be viewed using ListView or a binded to a DropDownList
    ''' </remarks>
    Public Function ListAsProductSizesByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductSize)

        ' Same filter again, returned as ProductSize objects in a List.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId() = value
        End With

        Return ListAsProductSizes(filterArgs)
    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        ' Same filter passed to the combo query, which also adds its key condition above -1 to
        ' this object.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId() = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "ProductSizesByDeletedDate "

    ''' <summary>
    ''' Returns a Generic List of ProductSize Business Objects retrieved using Current Filter settings
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>Results can be viewed using ListView or a binded to a DropDownList</remarks>
    Public Function ProductSizesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductSize)

        ' Date-only variant across all produces: sizes whose DeletedDate is on or after the given
        ' date.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ProductSizes(filterArgs)

    End Function

    ''' <summary>
    ''' Returns a DataTable. Calls used for data binding or reporting.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        ' Date-only filter, table form through ListAsDataTable.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a Generic List of ProductSize Business Objects retrieved using Current 
    ''' Filter settings
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Results can be viewed using ListView or a binded to a DropDownList
    ''' </remarks>
    Public Function ListAsProductSizesByDeletedDate(ByVal value As Date) As List(Of ProductSize)

        ' Date-only filter, List of ProductSize objects.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsProductSizes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        ' Date-only filter for the combo query, which adds its own key condition.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region " RecordCount "

    ''' <summary>
    ''' Counts through the base RecordCount with the same produce and date filter as the list
    ''' helpers, so counts and lists agree.
    ''' </summary>
    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId() = value
        End With

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with the date filter alone, across all produces.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " Construction - New "

    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Standard new that has not been moved to factory methods 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    Public Sub New(sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Standard new that has not been moved to factory methods 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Base setup runs first, then the user-facing class name is set and UsesDeletedDate is
    ''' switched on for the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Hands the base class the same full-column SELECT used to build lists of objects.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return ProductSize.FieldNames.OpenRecordSelect

    End Function

#Region " RecordData Property (get, Set) "

    ''' <summary>
    ''' The getter copies the row into a dictionary through Data.DataRowToRecordData; the setter
    ''' loads one back and recomputes the tracking state.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is first created through NewData so the dictionary has somewhere to
            ' land.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key so a following update targets this row.
            OldId = ID

            ' A key of 0 marks the record new, e.g. a dictionary with ProductSizeId 0 leads to an
            ' INSERT on the next save.
            mbIsNew = (CInt(mDataRow("ProductSizeId")) = 0)
            ' Deletion state is derived from the loaded date, matching the DeletedDate setter's
            ' rule.
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>
    ''' Defines the in-memory columns with the defaults every new row takes: key 0 for new,
    ''' ProduceId -1 for none chosen, empty strings, EmptyDateValue for DeletedDate, and zeros or
    ''' False elsewhere.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable.Columns

            Dim dc As DataColumn

            'UNIQUEIDENTIFIER FIELDS.
            dc = New DataColumn(FieldNames.ProductSizeId, GetType(Integer))
            ' 0 is the value RecordData and the ID getter treat as a new record.
            dc.DefaultValue = 0
            .Add(dc)

            'DETAIL FIELDS. 
            'ProduceId INTEGER 
            dc = New DataColumn(FieldNames.ProduceId, GetType(Integer))
            ' -1 rather than 0 so the Produce property can recognise no produce chosen;
            ' ValidateRecord rejects it along with 0.
            dc.DefaultValue = -1
            .Add(dc)

            'ProductSizeCode VARCHAR(10)
            dc = New DataColumn(FieldNames.ProductSizeCode, GetType(String))
            dc.DefaultValue = ""
            .Add(dc)

            'ProductSizeDescription VARCHAR(50)
            dc = New DataColumn(ProductSize.DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Add(dc)

            'DeletedDate DATETIME
            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            dc.DefaultValue = EmptyDateValue
            .Add(dc)

            'AUDIT FIELDS

            'CreatedDateTime
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            ' No default, so the value stays DBNull until AddNew sets it, and the getter then
            ' returns Nothing.
            .Add(dc)

            'ConcurTimeStamp
            'Use NULL as default so UPDATE SQL can't include field
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Add(dc)


            'MMCount VARCHAR(50)
            dc = New DataColumn(FieldNames.MmCount, GetType(String))
            ' Empty default, which ValidateRecord does not check although the property attribute
            ' marks it required.
            dc.DefaultValue = ""
            .Add(dc)

            'MMCountMin INTEGER 
            dc = New DataColumn(FieldNames.MmCountMin, GetType(Integer))
            dc.DefaultValue = 0
            .Add(dc)

            'MMCountMax INTEGER 
            dc = New DataColumn(FieldNames.MmCountMax, GetType(Integer))
            dc.DefaultValue = 0
            .Add(dc)

            'IncludeInTonnesPerHectareCalculation BIT 
            dc = New DataColumn(FieldNames.IncludeInTonnesPerHectareCalculation, GetType(Boolean))
            dc.DefaultValue = False
            .Add(dc)

            'SortOrder INTEGER 
            dc = New DataColumn(FieldNames.SortOrder, GetType(Integer))
            dc.DefaultValue = 0
            .Add(dc)

        End With


    End Sub

#End Region

#Region " Data Retrieval methods "

    ''' <summary>
    ''' Date filter passed to the variant that adds no key condition.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateIncludeNA(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControlIncludeNA(filterArgs)

    End Function

    ''' <summary>
    ''' Return a Data Table used to populate dropdownlist.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlIncludeNA(ByVal filterArgs As IFilterArguments) As DataTable

        ' Same query and ordering as FetchListForComboControl(filterArgs), but no key condition is
        ' added, so the caller's filter is used as given.
        Dim sql As String
        Dim customWhere As String
        Dim sqlOrderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                groupBy = ""
                sql = "SELECT  [dbo].[ProductSize].ProductSizeId As [ID], [dbo].[ProductSize].ProductSizeCode AS [Code], [dbo].[ProductSize].ProductSizeDescription AS [Description], [dbo].[Produce].ProduceDescription AS [Produce] FROM [dbo].[ProductSize] INNER JOIN [dbo].[Produce] ON [dbo].[ProductSize].[ProduceId] = [dbo].[Produce].[ProduceId]"

                sqlOrderBy = " ORDER BY [dbo].[ProductSize].ProductSizeCode ASC, [dbo].[ProductSize].ProductSizeDescription ASC"

                ' OptionalStringArgument has already been read from filterArgs by this point, so a
                ' Nothing argument does not get this far.
                If filterArgs Is Nothing Then filterArgs = New FilterArguments

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        customWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, customWhere, sqlOrderBy, groupBy)

    End Function

    ''' <summary>
    ''' Reads the highest ConcurTimeStamp over every ProductSize row, deleted ones included, because
    ''' no filter is applied.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()

        Dim qry = "SELECT MAX(ConcurTimeStamp) FROM ProductSize"

        ' Uses the Db of the concrete SystemArguments instead of mDb, so mSysArgs must be that
        ' type or the cast throws InvalidCastException.
        Dim db = CType(mSysArgs, SystemArguments).Db

        Try

            Dim command = db.GetSqlStringCommand(qry)

            ' Nothing is given as the fallback value to ExecuteScalar.
            Dim time = Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, command, Nothing)

            Return time

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Lists sizes that have at least one matching Product row, joining Product to HandlingUnit,
    ''' Grade and Variety. The GROUP BY collapses the several Product rows of one size into a single
    ''' line.
    ''' </summary>
    Public Function FetchListForComboControlByGradeIdHandlingUnitIdVarietyIdProduceIdProductId(gradeId As Integer, handlingUnitId As Integer, varietyId As Integer, produceId As Integer, productId As Integer, value As Date, growingMethodId As Integer) As DataTable

        Dim sql As String
        Dim customWhere As String = " "
        Dim sqlOrderBy As String = " "
        Dim groupBy As String

        sql =
            "SELECT  " &
                "[dbo].[ProductSize].ProductSizeId As [ID], " &
                "[dbo].[ProductSize].ProductSizeCode AS [Code], " &
                "[dbo].[ProductSize].ProductSizeDescription AS [Description], " &
                "[dbo].[Produce].ProduceDescription AS [Produce] " &
            "FROM [dbo].[ProductSize] " &
            "INNER JOIN [dbo].[Produce] ON [dbo].[ProductSize].[ProduceId] = [dbo].[Produce].[ProduceId] " &
            "INNER JOIN [dbo].[Product] ON [dbo].[ProductSize].[ProductSizeId] = [dbo].[Product].[ProductSizeId] " &
            "INNER JOIN  " &
                    "[dbo].[HandlingUnit] ON [dbo].[Product].[HandlingUnitId] = [dbo].[HandlingUnit].[HandlingUnitId] " &
            "INNER JOIN  " &
                    "[dbo].[Grade] ON [dbo].[Product].[GradeId] = [dbo].[Grade].[GradeId] " &
            "INNER JOIN  " &
                    "[dbo].[Variety] ON [dbo].[Product].[VarietyId] = [dbo].[Variety].[VarietyId] "


        ' Groups on every selected column so the SELECT list stays valid while duplicates merge.
        groupBy = " GROUP BY ProductSize.ProductSizeId, ProductSize.ProductSizeCode, ProductSize.ProductSizeDescription, Produce.ProduceDescription "

        Dim filterArgs = New FilterArguments

        With filterArgs

            Dim gradeWhere As String = String.Empty

            ' Each id filter is added only for a positive value, e.g. gradeId 0 with
            ' handlingUnitId 3 adds only the handling unit clause.
            If gradeId > 0 Then gradeWhere = String.Format(" AND [dbo].[Grade].[GradeId] = {0}", gradeId)

            Dim handlingUnitWhere As String = String.Empty

            If handlingUnitId > 0 Then handlingUnitWhere = String.Format(" AND [dbo].[HandlingUnit].[HandlingUnitId] = {0}", handlingUnitId)

            Dim productIdWhere As String = String.Empty

            If productId > 0 Then productIdWhere = String.Format("AND [dbo].[Product].[ProductId] = {0}", productId)

            Dim varietyIdWhere As String = String.Empty

            If varietyId > 0 Then varietyIdWhere = String.Format(" AND [dbo].[Variety].[VarietyId] = {0}", varietyId)

            ' Unlike the other ids, the produce condition is always added, even for 0.
            Dim produceIWhere = String.Format(" AND [dbo].[Produce].[ProduceId] = {0}", produceId)
            ' The Product deletion and inwards checks are literal clauses on Product, separate
            ' from the DeletedDate filter on ProductSize set through filterArgs.
            Dim deletedWhere = " AND dbo.Product.DeletedDate = '2099-12-31' "

            Dim InwardsWhere = " AND dbo.Product.InwardsProduct = 0 "

            Dim growingMethodWhere As String = ""
            ' The growing method condition needs both a non-zero id and the
            ' ValidateGrowingMethodOnPacking registry setting.
            If growingMethodId <> 0 AndAlso Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                growingMethodWhere = String.Format(" AND [dbo].[Product].[GrowingMethodId] = {0}", growingMethodId)
            End If

            .DeletedDate(">=") = value

            ' The AND fragments are appended after the WHERE text built from the DeletedDate
            ' filter set just above, joining onto its conditions.
            customWhere &= Data.CreateWhereFromArrayList(filterArgs) & deletedWhere & gradeWhere & handlingUnitWhere & produceIWhere & varietyIdWhere & productIdWhere & InwardsWhere & growingMethodWhere

        End With

        ' sqlOrderBy holds only a space, so rows come back in no stated order.
        Return FetchListForComboControl(filterArgs, sql, customWhere, sqlOrderBy, groupBy)
    End Function

    ''' <summary>
    ''' Return a Data Table used to populate dropdownlist.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function FetchListForComboControlWithoutProduce() As DataTable

        ' No join, so sizes are listed even without a matching Produce row. Shadows hides any base
        ' member of this name rather than overriding it.
        Dim sql As String
        Dim customWhere As String
        Dim sqlOrderBy As String
        Dim groupBy As String
        groupBy = ""
        ' Only ID, Code and Description columns, sorted by code then description.
        sql = "SELECT  [dbo].[ProductSize].ProductSizeId As [ID], [dbo].[ProductSize].ProductSizeCode AS [Code], [dbo].[ProductSize].ProductSizeDescription AS [Description] FROM [dbo].[ProductSize]"
        sqlOrderBy = " ORDER BY [dbo].[ProductSize].ProductSizeCode ASC, [dbo].[ProductSize].ProductSizeDescription ASC"
        'create instance of filter as this is the default

        Dim filterArgs As New FilterArguments
        ' The same key condition above -1 used by the parameterless combo query.
        filterArgs.Id(">") = -1
        customWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, customWhere, sqlOrderBy, groupBy)

    End Function

    ''' <summary>
    ''' Checks the code through the generic import validator, then resolves the parent produce by
    ''' its code and opens this size by produce and code. Success leaves this object holding the
    ''' matched record, so its ID is what the importer reads back.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport


        Try
            ' The generic check may report FatalError for a missing required code; other outcomes
            ' carry on to the lookups.
            Dim result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

            If result.Result = IMethodResult.MethodResultStatus.FatalError Then

                ' The generic message is replaced with a fixed one naming this object type.
                result.ErrorMessage = "Product Size is required"

                Return result

            End If

            Dim parentProduce As New Produce(mSysArgs)

            ' A missing produce is thrown and then caught below, so the caller sees a Failure
            ' result, not an exception.
            If parentProduce.OpenRecordByProduceCode(parentCode).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Produce {0} not found", parentCode))
            End If

            ' The size is opened under the resolved produce's key, so the same code under another
            ' produce does not match.
            If OpenRecordByProduceIdProductSizeCode(CType(parentProduce.ID, Integer), code).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Not found for produce {0}", parentCode))
            End If

            ' Returns the code-check result, not the open result.
            Return result
        Catch ex As Exception

            ' Every exception becomes a Failure whose message includes the code and the underlying
            ' message.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Format("Error opening product size {0}. {1}", code, ex.Message))
        End Try
    End Function
#End Region

End Class
