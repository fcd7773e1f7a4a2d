' Maps one row of the product-issue-to-pallet link table onto a business object and carries it
' through open, validate, save, delete, reactivate and list operations. Every mapped property
' reads and writes the private DataRow that mDataTableInit shapes. OldId and mbIsNew decide
' whether a save builds an INSERT or an UPDATE, and the save copies the new id and timestamp back
' into the row before AcceptChanges. The nested FilterArguments type carries the conditions for
' opens, existence checks, deletes, counts and lists. FieldNames holds the column names that the
' open query, InitDataRow and GetFieldNames share. The linked ProductIssue and Pallet objects are
' cached and reopened only when the stored id no longer matches.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Data object for one link between a product issue and a pallet, held in a single DataRow
''' (mDataRow). Rows are soft deleted through DeletedDate. Saves use ConcurTimeStamp for
''' optimistic concurrency. Middle-tier client types send saves, deletes and lists to
''' DalvaVanProvider; every other client type runs the SQL here itself.
''' </summary>
<DataContract()> Public Class ProductIssuePallet
    Inherits BaseBusinessClass

#Region "DataTable"
    ' *******************************************************************
    ' DataTable 
    ' *******************************************************************

    Public Const DISPLAY_FIELDNAME As String = "ProductIssueId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so it shows up inside the delete messages
    ''' and the "Unable to open" errors that the lookup properties raise.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Issue Pallet"
    ''' <summary>
    ''' Every FilterArguments member passes this as the table key with its column name, so filters
    ''' built here match columns of this table only.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductIssuePallet]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp key when the stored
    ''' timestamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Shared"
    ' *******************************************************************
    ' Shared
    ' *******************************************************************

    '! <summary>
    '! Filter property names must match business object property names.
    '! That is, the fields that you can filter by are the same as those that you can sort by.
    '! </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The returned instance already holds the default DeletedDate parameter that the
        ' FilterArguments constructor adds.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's member name to the column name used in filter expressions. Only the six
    ''' listed properties map. Any other member, including the ProductIssue and Pallet lookup
    ''' properties, throws NotSupportedException, so a new filterable property needs a case added
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "ProductIssuePalletId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PalletId" : Return "PalletId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region

#Region "Properties"
    ' *******************************************************************
    ' Properties
    ' *******************************************************************


#Region "DataTable Columns and SObject Fields"

    ''' <summary>
    ''' Returning False marks this type as not eligible for the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Utility Properties and Methods"
    ' *******************************************************************
    ' Utility and instance methods ...
    ' *******************************************************************

    Public Overrides Function ToString() As String
        ' Gives the same text as UniqueDescription, the product issue id as a string.
        Return UniqueDescription
    End Function

#End Region

#Region "Overrides"
    ' *******************************************************************
    ' Overrides ...
    ' *******************************************************************

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new and empty, so the comma branch never runs and the result is just
            ' the ProductIssueId, for example "42". Nothing from the pallet is included.
            Dim descriptionBuilder As New System.Text.StringBuilder()

            If descriptionBuilder.Length > 0 Then
                descriptionBuilder.Append(", ")
            End If

            ' Primary column.
            descriptionBuilder.Append(ProductIssueId.ToString())


            Return descriptionBuilder.ToString()
        End Get
    End Property

    ''' <summary>
    ''' An empty string means no find member is offered for this type.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so bound lists hand back
    ''' the link's own id rather than the product issue id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductIssuePalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductIssuePalletId"
        End Get
    End Property

    ''' <summary>
    ''' Lists bind their display text to the ProductIssueId column through this constant.
    ''' </summary>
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
#End Region


#End Region

#Region "Object Properties Getters Only"
    ' *******************************************************************
    ' Object Properties Getters Only
    ' *******************************************************************

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Object Properties Getters/Setters"
    ' *******************************************************************
    ' Object Properties Getters/Setters
    ' *******************************************************************

#Region "Primary Key"

    ''' <summary>
    ''' A DBNull key reads as 0. OpenRecord, DeleteRecord and RecordData all treat 0 as "no record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ProductIssuePalletId")) Then
                Return 0
            Else
                Return mDataRow("ProductIssuePalletId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductIssuePalletId") = DBNull.Value
            Else
                mDataRow("ProductIssuePalletId") = Value
            End If
        End Set
    End Property


#End Region

#Region "Mapped Properties"

    ''' <summary>
    ''' CType raises InvalidCastException if the column holds DBNull. Rows made by AddNew start at
    ''' the column default of 0, which ValidateRecord rejects.
    ''' </summary>
    <DisplayName("Product Issue")> <RadPropertyKey("[dbo].[ProductIssuePallet]", "ProductIssueId")> <Required(ErrorMessage:="Product Issue is required")> <UIHint("DDLProductIssues")> <RadListFilter(True, 0)> Public Property ProductIssueId As Integer
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached lookup object. Built on first access and reused until a failed open clears it.
    ''' </summary>
    Private _productIssue As ProductIssue
    Public ReadOnly Property ProductIssue() As ProductIssue
        Get
            ' The first access builds the object on this instance's system arguments and
            ' transaction and starts it as a blank new record.
            If _productIssue Is Nothing Then
                _productIssue = New ProductIssue(mSysArgs, mDbTransaction)
                _productIssue.AddNew()
            End If

            With _productIssue
                ' The database is touched only when the cached id differs from the stored
                ' ProductIssueId, so repeated reads for the same id reuse the loaded record.
                If CType(.ID, Integer) <> Me.ProductIssueId Then
                    ' An id of -1 is treated as "no product issue", and the cache is reset to a
                    ' blank record without a database call.
                    If Me.ProductIssueId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.ProductIssueId)

                        ' On failure the cache is dropped before throwing, so the next access
                        ' starts again from a fresh object instead of a half-opened one.
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _productIssue = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productIssue
        End Get
    End Property

    <DisplayName("Pallet")> <RadPropertyKey("[dbo].[ProductIssuePallet]", "PalletId")> <Required(ErrorMessage:="Pallet is required")> <UIHint("DDLPallets")> <RadListFilter(True, 0)> Public Property PalletId As Integer
        Get
            ' PalletId starts at -1 on new rows, so an unset pallet reads as -1 and not as 0.
            Return CType(mDataRow("PalletId"), Integer)
        End Get
        Set(value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    Private _pallet As Pallet
    ''' <summary>
    ''' Same caching and reopen rules as the ProductIssue property, keyed on PalletId. The -1
    ''' default lets a new row reach a blank Pallet without a database call.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If

            With _pallet
                If CType(.ID, Integer) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.PalletId)

                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property

    ''' <summary>
    ''' Reads the column with no DBNull check. Rows from AddNew and the column default always hold
    ''' EmptyDateValue, so a DBNull only reaches here from loaded data.
    ''' </summary>
    <DisplayName("Deleted Date")> <RadPropertyKey("[dbo].[ProductIssuePallet]", "DeletedDate")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate As System.DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As System.DateTime)
            ' The DateTime default, which is what Nothing becomes for a DateTime in Visual Basic,
            ' is replaced by EmptyDateValue so that "not deleted" has a single stored form.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment, so setting EmptyDateValue
            ' un-deletes the object in memory. ReActivateRecord relies on this.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The property is read-only, and neither INSERT nor UPDATE in this class writes the column.
    ''' The value AddNew sets is only local until the row is reloaded.
    ''' </summary>
    <DisplayName("Created Date Time")> <RadPropertyKey("[dbo].[ProductIssuePallet]", "CreatedDateTime")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime As System.DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property


    ''' <summary>
    ''' The stored row version that UPDATE compares in its WHERE clause. It returns Nothing for
    ''' DBNull, which is the state of a new row before its first insert.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> <RadPropertyKey("[dbo].[ProductIssuePallet]", "ConcurTimeStamp")> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#End Region

#Region "FilterArguments Class"
    ' *******************************************************************
    ' FilterArguments Class
    ' *******************************************************************

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' *******************************************************************
        ' Scaler Fields 
        ' *******************************************************************

        '! <summary>
        '! Id -- Concrete alias for ProductIssuePalletId.
        '! </summary>
        Default Public Property Id(ByVal arithOperator As String) As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductIssuePallet.TABLE_NAME, "ProductIssuePalletId")
            End Get
            Set(ByVal value As Integer)
                ' This is the default indexed property, so filterArgs("=") = 5 lands here and
                ' filters on the identity column. Unlike the other filters, it has no default
                ' operator.
                SetFilter(ProductIssuePallet.TABLE_NAME, "ProductIssuePalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator defaults to "=". Pass another comparison text, such as "&gt;=", to change
        ''' the test.
        ''' </summary>
        Public Property ProductIssueId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductIssuePallet.TABLE_NAME, ProductIssuePallet.DISPLAY_FIELDNAME)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductIssuePallet.TABLE_NAME, ProductIssuePallet.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductIssuePallet.TABLE_NAME, "PalletId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductIssuePallet.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(ProductIssuePallet.TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ProductIssuePallet.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Applies a from/to range to DeletedDate through the base SetDateRange, as an alternative
        ''' to a single-operator filter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ProductIssuePallet.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(ProductIssuePallet.TABLE_NAME, "CreatedDateTime")
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ProductIssuePallet.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ProductIssuePallet.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductIssuePallet.TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(ByVal value As Byte())
                SetFilter(ProductIssuePallet.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new instance starts with the base class's default DeletedDate condition. Callers
        ''' that need only their own conditions call ClearFilterParameters before adding them, as
        ''' OpenRecord and RecordExists do.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ProductIssuePallet.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "Constructors"
    ' *******************************************************************
    ' Constructors
    ' *******************************************************************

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
    ''' Runs for every constructor overload through the base class. It sets the display wording and
    ''' turns on deleted-date handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Populate Methods"
    ' *******************************************************************
    ' Populate Data
    ' *******************************************************************

    Public Overrides Function GetOpenRecordSelect() As String
        ' Used by the base open logic. Its column order matches FieldNames.ToArray and
        ' mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Object Record Data Get/Set"
    ' *******************************************************************
    ' Object Record Data Get/Set
    ' *******************************************************************

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary for transport, for example to the provider in
            ' middle-tier modes.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row first if none exists, so a freshly constructed object can be filled
            ' straight from a dictionary.
            If (mDataRow Is Nothing) Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            ' OldId takes the incoming id, which is the key a later UPDATE targets through
            ' @WhereId. For example, a dictionary with ProductIssuePalletId 12 makes the next save
            ' update row 12.
            OldId = Me.ID
            ' An incoming id of 0 makes the object new, so the next save inserts. Any other id
            ' makes it update.
            mbIsNew = CType(mDataRow("ProductIssuePalletId"), Integer) = 0

            '! <summary>
            '! RecordIsDeleted is based only upon DeletedDate <> EmptyDateValue.
            '! </summary>
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

#End Region

#Region "Initialise Methods"
    ' *******************************************************************
    ' Initialise Methods
    ' *******************************************************************

    '! <summary>
    '! Initialise this.
    '! </summary>
    Protected Overrides Sub mDataTableInit()

        ' Defines the in-memory schema. Column names must match FieldNames and the SELECT text,
        ' because loaded rows are copied into these columns by name.
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim c As DataColumn

            ' A default of 0 is the "unsaved" marker that RecordData, OpenRecord and DeleteRecord
            ' test for.
            c = New DataColumn("ProductIssuePalletId", GetType(Integer)) : c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : c.DefaultValue = 0
            .Columns.Add(c)

            ' PalletId defaults to -1, not 0. ValidateRecord rejects 0 and -1, and the Pallet
            ' property treats -1 as no pallet.
            c = New DataColumn("PalletId", GetType(Integer)) : c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("DeletedDate", GetType(System.DateTime)) : c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)

            ' No default, so the column stays DBNull unless AddNew or loaded data fills it. The
            ' property getter maps DBNull to Nothing.
            c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(c)

            ' A new row has no timestamp until the INSERT's output parameter supplies one.
            c = New DataColumn("ConcurTimeStamp", GetType(Byte())) : c.DefaultValue = Nothing
            .Columns.Add(c)

        End With


    End Sub

#End Region

#Region "Object CRUD methods"
    ' *******************************************************************
    ' Object CRUD methods
    ' *******************************************************************

#Region "AddNew, Clone Methods"

    ''' <summary>
    ''' Resets the object to an unsaved record. It replaces the current row, so an earlier unsaved
    ''' edit on this instance is discarded.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False

        ' The new row takes the column defaults from mDataTableInit: id 0, ProductIssueId 0,
        ' PalletId -1 and an empty deleted date.
        mDataRow = CreateDataRow()
        ' Stamped with local machine time, not server time.
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current field and only clears the key, so the next SaveRecord inserts a copy.
    ''' The old timestamp stays in the row, but the insert marks that parameter as output only and
    ''' does not send it.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        ' Zeroing the key also makes ID read 0. OldId is already 0, so no UPDATE can target the
        ' source row.
        mDataRow("ProductIssuePalletId") = 0
    End Sub

#End Region

#Region "RecordExists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value means no record and skips the query. A non-numeric value makes CType throw.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If (IsDBNull(value)) Then Return False

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' ClearFilterParameters runs first, so the check matches on the id alone.
            .Id("=") = CType(value, Integer)
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "InitDataRow, GetIdByCode"

    '! <summary>
    '! Override to initialise a datarow to create a new record.
    '! That is instantiate "row" with default values.
    '! </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        ' A separate instance supplies a row carrying the column defaults from mDataTableInit. The
        ' base overload then fills the caller's row from it for the listed fields.
        Dim dataRow2 As System.Data.DataRow = New ProductIssuePallet(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, dataRow2, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Given unique code, this method gets the id of the table record from "table". 
    ''' Intended to be used in mapping of external data to internal data,
    ''' or in code that might run both client side and server side where code
    ''' value will be the same whereas id is not.
    ''' </summary>
    ''' <param name="value">Should be unique valued, if not then method will not work as expected.</param>
    ''' <returns>ID of Business Object or -1 if value not unique.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "OpenRecord"

    ''' <summary>
    ''' Shares the same field list as InitDataRow, so both stay aligned with the SELECT column
    ''' order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region "Create Methods"
    ' *******************************************************************
    ' Create Executers
    ' *******************************************************************

    '! <summary>
    '! Opens this record.
    '! </summary>
    '! <param name="value">Identifier to use to look up data, rw.</param>
    '! <returns>True if successful.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Id 0 is rejected before any query, because that is the value a new, unsaved row carries.
        ' Values that cannot convert to Integer throw here.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotSet, "Unable to open record where Id has not been specified.")
        End If


        Dim filterArgs As New FilterArguments

        filterArgs.ClearFilterParameters()
        ' The default indexer sets an equality filter on ProductIssuePalletId, after clearing the
        ' constructor's default condition.
        filterArgs("=") = CType(value, Integer)

        Return OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' This is primarily used by the "Back" browse in standard forms when the users clicks "Back" to re-display
    ''' the previous browse form and to move to the just edited record.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region "Save Methods"
    ' *******************************************************************
    ' Save Command Create
    ' *******************************************************************

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Middle-tier client types hand the whole object to the provider and do no local validation.
    ''' Every other client type validates, checks the timestamp, runs the SQL and updates the row in
    ''' place.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim errMsg As IMethodResult = New MethodResult
        Dim enmEventAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            enmEventAction = IObjectEvents.zalbeRexAction.Save_Add
        Else
            enmEventAction = IObjectEvents.zalbeRexAction.Save_Update
        End If

        ' The event action is fixed from mbIsNew before anything else runs, so a successful insert
        ' still broadcasts Save_Add even though mbIsNew is cleared afterward.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier

                '! <summary>
                '! Serialize this and delegate to the server.
                '! </summary>

                Dim mrServerAction As New MethodResult

                ' On success the local object is not refreshed from the server here, so its id and
                ' timestamp are whatever the provider leaves in it.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrServerAction.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(enmEventAction, Me.ID)
                    End If
                    mrServerAction.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mrServerAction.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If

                Return mrServerAction


            Case Else

                '! <summary>
                '! If OpenRecord() is called (for whatever reason) during Save processing
                '! the Broadcast shouldn't be allowed to set a variable or worse still sort the
                '! OpenRecord resultset, that we are being called back to re-populate to the same entity.
                '! </summary>
                ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)

                ' Field rules and the database timestamp check both add to one list, so the caller
                ' gets every problem in a single result.
                errors = ValidateRecord()

                ' Validate with the DataBase.
                ValidateRecordUsingDatabase(errors)

                ' Validation runs before the change check, so even an unchanged object with a
                ' stale timestamp or missing ids returns errors instead of success.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else

                    Try
                        Dim dbCommand As DbCommand
                        Dim recordsAffected As Int32

                        '! <summary>
                        '! Get DbCommand - Insert/Update
                        '! </summary>
                        dbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                        '! <summary>
                        '! Run it.
                        '! </summary>
                        recordsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                        '! <summary>
                        '! If zero, we got out of date data.
                        '! </summary>

                        If recordsAffected = 0 Then
                            ' Zero affected rows on UPDATE means the WHERE clause found no row
                            ' with that id and timestamp. The flag tells callers to reload before
                            ' trying again.
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentRecordUpdateFailed)
                        End If

                        '! <summary>
                        '! If we're inserting, then set returned id.
                        '! </summary>
                        If mbIsNew Then
                            ' Only inserts read ReturnId back. For updates the key the row already
                            ' holds is kept.
                            mDataRow("ProductIssuePalletId") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                        End If
                        ' The literal always has a positive length, so the timestamp from the
                        ' command's trailing SELECT is always copied in. The next UPDATE compares
                        ' against this new value.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                        End If
                        ' Auditing runs before AcceptChanges, while the row still holds both its
                        ' original and proposed values.
                        Me.SaveRecordAudit(enmEventAction)

                        ' From here on the row's current values count as its original ones.
                        mDataRow.AcceptChanges()

                        ' Broadcast goes out only after the database write, id and timestamp are
                        ' in place, so listeners that reopen the record see saved data.
                        If broadCastEvents Then
                            Me.Broadcast(enmEventAction, Me.ID)
                        End If

                        '! <summary>
                        '! Mark as not new, but update.
                        '! </summary>
                        Me.OldId = Me.ID
                        ' OldId now equals the saved id, so a second save on the same object
                        ' issues an UPDATE against that row.
                        mbIsNew = False

                        errMsg.Result = IMethodResult.MethodResultStatus.Successful

                    Catch ex As Exception
                        ' Any failure while building or running the command is wrapped with the
                        ' exception. The row may already hold a new id if the error came after the
                        ' insert.
                        errMsg = New MethodResult("Error Saving Product Issue Pallet", ex)
                    End Try

                    Return errMsg

                End If

        End Select


    End Function

    ''' <summary>
    ''' Makes the set of links for one product issue match a checklist. Each checked pallet without
    ''' a link gets one inserted, and each unchecked pallet with a link gets deleted. For example,
    ''' with parent 5, checked {3, 7} and unchecked {9}, an existing (5, 3) is left alone, (5, 7) is
    ''' inserted if missing, and (5, 9) is deleted if present.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                  checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Dim mrServerAction As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mrServerAction.ErrorMessage) Then
                    mrServerAction.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mrServerAction.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If

                Return mrServerAction

            Case Else
                ' Parent and item values must convert to Integer. Nothing arrays make the Length
                ' calls throw, while empty arrays simply skip their loop.
                Dim parentIdValue As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim length As Integer = checkedValues.Length - 1
                    For i As Integer = 0 To length
                        Dim checkedVal As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .ProductIssueId("=") = parentIdValue
                        .PalletId("=") = checkedVal

                        ' The filter is rebuilt for every pallet, so each existence test matches
                        ' exactly one product issue and pallet pair.
                        If Me.RecordExists(filterArgs) = False Then
                            ' AddNew reuses this instance's row, so after the loop the object
                            ' holds the last inserted link.
                            AddNew()
                            ProductIssueId = parentIdValue
                            PalletId = checkedVal
                            ' Events are not broadcast for individual checklist saves.
                            Dim res As IMethodResult = SaveRecord(False)

                            ' The first failed save ends the call. Links inserted before it stay
                            ' saved unless an outer transaction rolls them back.
                            If Not res.Result = IMethodResult.MethodResultStatus.Successful Then Return res
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim uncheckedVal As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .ProductIssueId("=") = parentIdValue
                        .PalletId("=") = uncheckedVal
                        If Me.RecordExists(filterArgs) = True Then
                            ' EnforceDelete stays True on this instance after the call, which also
                            ' changes later DeleteRecord and GetDeleteFilterArguments behaviour on
                            ' the same object.
                            EnforceDelete = True
                            ' Deletes by the same product issue and pallet filter, without
                            ' broadcasting and with warnings ignored.
                            Dim res As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Not res.Result = IMethodResult.MethodResultStatus.Successful Then Return res
                        End If

                    Next
                End With

                ' Reached only when every insert and delete succeeded, or when both arrays were
                ' empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

#End Region

#Region "IsDirtyEtc"
    '! <summary>
    '! HasChanges can be called on to decide if we can call SaveRecord() ie. if the object is !IsDirty.
    '! </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Create Save DBCommand"

    ''' <summary>
    ''' The statement type follows mbIsNew, while bIsInsert decides only the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand


        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If

        ' Parameters are added after the SQL text is built. Their names must match the @
        ' placeholders in both the INSERT and UPDATE statements.
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

    End Function

    ''' <summary>
    ''' Only the three writable columns are inserted. The identity key, CreatedDateTime and
    ''' ConcurTimeStamp are left to the table.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQL As System.Text.StringBuilder = New System.Text.StringBuilder
        SQL.Append("INSERT INTO [dbo].[ProductIssuePallet](")
        ' DISPLAY_FIELDNAME supplies the column name here, while the placeholder below is typed
        ' literally. Renaming the constant would split the column name from the parameter the SQL
        ' expects.
        SQL.Append(DISPLAY_FIELDNAME)
        SQL.Append(", PalletId")
        SQL.Append(", DeletedDate")
        SQL.Append(") VALUES(")
        SQL.Append(" @ProductIssueId")
        SQL.Append(", @PalletId")
        SQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the id created by this statement's scope. The same SELECT fills
        ' both output parameters with the new key and the row version.
        SQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssuePallet] WHERE ProductIssuePalletId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(SQL.ToString)

    End Function

    ''' <summary>
    ''' SaveRecordUpdateSQLGet builds the SET list. The WHERE key is OldId, not the current ID, so
    ''' changing ID on an opened object does not redirect the update.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQL As New System.Text.StringBuilder()
        SQL.Append("UPDATE [dbo].[ProductIssuePallet] SET ")
        SQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on the timestamp as well as the id makes the update touch no rows when someone
        ' else saved first. SaveRecord reports that as ConcurrentRecordUpdateFailed.
        SQL.Append(" WHERE ProductIssuePalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the new row version after the update so the next save compares against it.
        SQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssuePallet] WHERE ProductIssuePalletId=@WhereId")
        CreateUpdateDbCommand = myDb.GetSqlStringCommand(SQL.ToString)
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, OldId)
    End Function

    ''' <summary>
    ''' The value parameters are shared by both statements. UPDATE also gets WhereId, which
    ''' CreateUpdateDbCommand added.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.ProductIssueId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' DirectCast requires the command to be a SqlClient command. Any other provider's command
        ' throws InvalidCastException here.
        Dim parameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no prior version to send, so the parameter only receives. On update
        ' it sends the loaded version for the WHERE test and receives the new one.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp
        End If
        ' Both statements assign @ReturnId, so the output parameter is added for inserts and
        ' updates alike.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validate Record"

    ''' <summary>
    ''' Checks field values only, without a database call. For example, a row straight from AddNew
    ''' fails both checks: ProductIssueId 0 and PalletId -1.
    ''' </summary>
    Public Overrides Function ValidateRecord() As Generic.List(Of IValidateRecordResult)

        Dim errors As New Generic.List(Of IValidateRecordResult)

        ' ProductIssueId
        If Me.ProductIssueId = 0 Then
            ' Only 0 is rejected for the product issue. A value of -1 passes this check, unlike
            ' PalletId.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product Issue must be specified."))
        End If

        ' PalletId
        If Me.PalletId = 0 OrElse Me.PalletId = -1 Then
            ' Both the column default of -1 and 0 count as unset.
            errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If


        Return errors

    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add further database checks to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not Me.IsTimeStampCurrent Then

            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If

        Return

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the held timestamp. The base overload then decides whether the
    ''' stored row still carries that version.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The literal is never empty, so this check always queries the database.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used so the test targets the row originally loaded, the same row the UPDATE
            ' will address.
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "DeleteRecord, DeleteRecordOK, DeleteChildren"

    ''' <summary>
    ''' A value of 0 is refused before any work. Middle-tier client types delegate the delete to the
    ''' provider. Other client types open the record, run DeleteRecordOK and DeleteChildren, then
    ''' execute the delete command and audit it.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotSet, "Unable to delete " & ClassNameAsWords & " & record where ProductIssuePalletId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Dim mrServerAction As New MethodResult
                ' The current EnforceDelete flag travels to the provider along with the id.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mrServerAction.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    mrServerAction.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mrServerAction.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If

                Return mrServerAction

            Case Else
                Try
                    Dim mr As IMethodResult
                    ' Opening replaces this object's row with the target record, so after the call
                    ' the instance holds the record being deleted.
                    mr = OpenRecord(value)

                    ' AndAlso binds looser than And, so GetServerDate runs only after a successful
                    ' open. When the stored DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, success is returned without executing anything.
                    If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If

                    ' True is passed because the caller's ignoreWarnings value has already been
                    ' applied elsewhere, so warnings here do not block.
                    mr = DeleteRecordOK(value, True) ' Test for ignoreWarnings has already taken place.

                    If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If

                    ' DeleteChildren must succeed before the row itself is deleted. This type
                    ' reports success without further work.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If

                    '! <summary>
                    '! Delete the record
                    '! </summary>
                    Dim filterArgs As New FilterArguments
                    filterArgs.ClearFilterParameters()
                    ' The delete filter is cleared first, so only the id condition applies.
                    filterArgs("=") = CType(value, Integer)

                    ' The command is disposed after running. Its affected-row count is not
                    ' checked.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Marks the in-memory object as deleted before auditing and broadcasting.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the foreign-key wording;
                    ' every other failure returns the raw exception message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Product Issue Pallet' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Middle-tier client types ask the provider. Other client types decide only from messages
    ''' already present on the result, with errors checked before warnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The starting status is what the provider branch reports when the provider declines.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotSet)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.RequiredFieldsNotSet
                End If
                Return mr

            Case Else
                Dim classname As String = ClassNameAsWords()

                ' Errors are checked before ignoreWarnings, so a warning can be waived but an
                ' error cannot.
                If Len(mr.ErrorMessage) > 0 Then
                    ' Actions must stop if any errors.
                    Return mr
                End If

                If ignoreWarnings Then
                    ' Warnings can be OK.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If

                mr.Result = IMethodResult.MethodResultStatus.Successful
                Return mr

        End Select

    End Function

    ''' <summary>
    ''' Deletes the records whose primary keys are given.
    ''' </summary>
    ''' <param name="ids">List of ids to delete.</param>
    ''' <returns>The result of the delete.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance built with this object's system arguments, but without its transaction,
        ' is handed to the base worker.
        Return DeleteRecordsByIds(New ProductIssuePallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments

        ' The filter holds only the constructor's default condition. Events are not broadcast and
        ' warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables to clear, so this always reports success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Issue Pallet", ex)
        End Try

    End Function

#End Region

#Region "DeleteRecordsByChildId"

    ''' <summary>
    ''' A new filter starts with its default DeletedDate condition. When EnforceDelete is set that
    ''' is cleared first, so the caller's condition stands alone.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link for one product issue. The filter rules follow EnforceDelete through
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByProductIssueId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductIssueId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region "ReActivateRecord, ReActivateChildRecords"

    ''' <summary>
    ''' Un-deletes a record by opening it in a separate instance, resetting its DeletedDate and
    ''' saving. This object's own row is left untouched. Any failed step throws ApplicationException
    ''' with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal is never empty, so the method always continues.
        If "DeletedDate".Length = 0 Then
            ' No ability to undelete.
            Exit Sub
        End If
        Dim classTarget As New ProductIssuePallet(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = classTarget.OpenRecord(value)

        If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)
        ' One minute before the recorded delete time is passed on as the cut-off for restoring
        ' child records.
        Dim originalDeletedDate As Date = classTarget.DeletedDate.AddMinutes(-1) ' just in case

        ' The DeletedDate setter also clears RecordIsDeleted, so the save writes the record as
        ' active.
        classTarget.DeletedDate = Constants.EmptyDateValue
        mr = classTarget.SaveRecord()

        If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)
        ' Runs only after the parent row has been saved, so children are never restored under a
        ' still-deleted parent.
        ReActivateChildRecords(value, originalDeletedDate)

        Exit Sub
    End Sub

    ''' <summary>
    ''' No child tables exist, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#End Region

#Region "List Methods"
    ' *******************************************************************
    ' List
    ' *******************************************************************

    Public Function ProductIssuePallets() As IQueryable(Of ProductIssuePallet)
        ' A new FilterArguments carries the default DeletedDate condition, unlike
        ' ListAsProductIssuePallets(), which passes Nothing.
        Dim tmpFilterArgs As New ProductIssuePallet.FilterArguments
        Return ProductIssuePallets(tmpFilterArgs)
    End Function

    ''' <summary>
    ''' Loads matching rows into separate objects that share this instance's system arguments and
    ''' transaction. The result is an in-memory IQueryable over an array, so later LINQ operators
    ''' run on the loaded objects and do not change the SQL.
    ''' </summary>
    Private Function ProductIssuePallets(filterArgs As IFilterArguments) As IQueryable(Of ProductIssuePallet)

        Dim datTable As DataTable
        Dim clientList As New List(Of ProductIssuePallet)
        Dim obj As ProductIssuePallet

        Dim SQL As String
        Dim orderBySQL As String

        ' The column list matches FieldNames.OpenRecordSelect, so OpenRecordByDataRow finds every
        ' column it maps.
        SQL = "SELECT  ProductIssuePalletId, ProductIssueId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductIssuePallet]"
        orderBySQL = String.Empty
        ' No ORDER BY is supplied, so the row order is whatever the database returns.
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, orderBySQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        For Each row As DataRow In datTable.Rows
            obj = New ProductIssuePallet(mSysArgs, mDbTransaction)
            ' Each object is filled from its row without another query.
            obj.OpenRecordByDataRow(row)
            clientList.Add(obj)
        Next

        ' An empty result gives an empty queryable, not Nothing.
        Return clientList.ToArray.AsQueryable

    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Only the id and the raw product issue id, captioned "Product Issue", are listed, ordered by
    ''' that id.
    ''' </summary>
    Const LIST_SQL As String = "SELECT ProductIssuePalletId, ProductIssueId As [Product Issue] FROM [dbo].[ProductIssuePallet]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductIssueId"

    ''' <summary>
    ''' List as a DataTable using the provided filterArgs.
    ''' </summary>
    ''' <param name="filterArgs">filterArgs.OptionalStringArgument must be empty.</param>
    ''' <returns>A tabled based list of records based on the filter and order arguments.</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Middle-tier client types get the table from the provider. Only the local branch enforces
        ' the OptionalStringArgument rule.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim strGroupBySQL As String
                Dim strOrderSQL As String
                Dim strWhereClause As String
                Dim strSelectedFields As String
                ' *******************************************************************
                ' Set the column field names.
                ' *******************************************************************

                Select Case filterArgs.OptionalStringArgument

                    ' An empty OptionalStringArgument is the only supported variant. Any other
                    ' value throws SystemException.
                    Case "" : strSelectedFields = LIST_SQL : strOrderSQL = LIST_SQL_ORDER_BY : strGroupBySQL = ""
                    Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is built from the filter parameters, including the default
                ' DeletedDate condition unless it was cleared.
                strWhereClause = CreateWhereFromArrayList(filterArgs)


                ' *******************************************************************
                ' Finally perform query.
                ' *******************************************************************

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectedFields, strWhereClause, strOrderSQL, strGroupBySQL)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' This runs the local query for every client type, with no provider branch.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSQL As String
        Dim strOrderSQL As String
        Dim strSelectedFields As String
        Dim strWhereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelectedFields = ""
                strOrderSQL = ""
                ' The LEFT OUTER JOIN keeps links whose product issue row is missing. Those rows
                ' show a null "Product Issue" caption.
                strSQL = "SELECT  [dbo].[ProductIssuePallet].ProductIssuePalletId As [ID], [dbo].[ProductIssue].ProductIssueNumber AS [Product Issue] FROM [dbo].[ProductIssuePallet]  LEFT OUTER JOIN [dbo].[ProductIssue] ON [dbo].[ProductIssuePallet].ProductIssueId = [dbo].[ProductIssue].ProductIssueId"
                strOrderSQL = " ORDER BY dbo.ProductIssue.ProductIssueNumber ASC"

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhereClause = CreateWhereFromArrayList(filterArgs)


        ' The base overload combines the select text, the filter's WHERE clause and the order
        ' text.
        Return FetchListForComboControl(filterArgs, strSQL, strWhereClause, strOrderSQL, strSelectedFields)
    End Function

    ''' <summary>
    ''' Tests whether a row is unique within a table on the mapped field names.
    ''' </summary>
    ''' <param name="datTable">Table from which to work from.</param>
    ''' <param name="row">Row to be inserted into table.</param>
    ''' <returns>Return False when error in validation.</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' GetMappedFieldNames fills the column list. The row counts as unique when no other table
        ' row matches it on all those columns.
        Dim columnNames() As String = New String() {}
        columnNames = GetMappedFieldNames(columnNames)
        Return IsRecordUniqueInDataTable(datTable, row, columnNames)

    End Function

    ''' <summary>
    ''' An empty order text leaves ordering to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced by a new filter, so the default DeletedDate condition then applies.
        If filterArgs Is Nothing Then filterArgs = New ProductIssuePallet.FilterArguments
        Dim strSQL As String
        Dim strOrderSql As String
        Dim strWhereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[ProductIssuePallet].ProductIssuePalletId AS [ID], [dbo].[ProductIssue].ProductIssueId, " &
                         "[dbo].[ProductIssue].ProductIssueNumber AS [Product Issue], [dbo].[Pallet].PalletId, " &
                         "[dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[ProductIssuePallet].DeletedDate AS [Deleted Date], " &
                         "[dbo].[ProductIssuePallet].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductIssuePallet] " &
                         " INNER JOIN dbo.[ProductIssue] ON [dbo].[ProductIssuePallet].[ProductIssueId] = dbo.[ProductIssue].[ProductIssueId]" &
                         " INNER JOIN dbo.[Pallet] ON [dbo].[ProductIssuePallet].[PalletId] = dbo.[Pallet].[PalletId]"
                strOrderSql = ""

                ' Lists one row per pallet and product within a product issue link. Quantity
                ' counts distinct packs. Weight sums each pack's own weight when the handling
                ' unit's fillbyweight is 1, and the product's weight otherwise. The inner joins
                ' drop links that have no packs.
                strSQL =
                    "SELECT ProductIssuePallet.ProductIssuePalletId, Pallet.PalletId, " &
                    "Pallet.PalletNumber AS [Pallet Number], Product.ProductDescription AS Product, " &
                    "COUNT(DISTINCT Pack.PackID) AS Quantity, " &
                    "SUM(CASE WHEN handlingunit.fillbyweight = 1 THEN Pack.Weight ELSE Product .Weight END) AS Weight, " &
                    "ProductIssuePallet.ProductIssueId FROM ProductIssuePack " &
                    "INNER JOIN " &
                    "ProductIssuePallet ON ProductIssuePack.ProductIssuePalletId = ProductIssuePallet.ProductIssuePalletId " &
                    "INNER JOIN " &
                    "Pallet ON ProductIssuePallet.PalletId = Pallet.PalletId INNER JOIN " &
                    "Pack ON ProductIssuePack.PackId = Pack.PackID INNER JOIN " &
                    "Product ON Pack.ProductID = Product.ProductId INNER JOIN " &
                    "ProductIssue ON ProductIssuePallet.ProductIssueId = ProductIssue.ProductIssueId INNER JOIN " &
                    "HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId"

                ' This clause is carried in strOrderSql but holds GROUP BY text. It must list
                ' every non-aggregated column of the SELECT, or SQL Server rejects the query.
                strOrderSql = " GROUP BY Pallet.PalletNumber, Pallet.PalletId, Product.ProductDescription," &
                    " ProductIssuePallet.ProductIssuePalletId, " &
                    "ProductIssuePallet.ProductIssueId, handlingunit.FillByWeight"

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhereClause = CreateWhereFromArrayList(filterArgs)


        ' The caller's orderBySql and this grouping text are passed to the base FetchList
        ' separately.
        Return FetchList(filterArgs, strSQL, strWhereClause, orderBySql, strOrderSql)

    End Function

    ''' <summary>
    ''' Only middle-tier client types can fetch a data set. Every other client type throws for any
    ''' fetchName.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select


    End Function

    ''' <summary>
    ''' Outside middle-tier modes no operation is available. errmsg is filled and False is returned
    ''' rather than throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.RichClientMtier, ISystemArguments.ClientTypeIndex.WebMtier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region "ListAs Methods"
    ' *******************************************************************
    ' ListAs
    ' all public List style calls for object of this type are defined below.
    ' The entry points that call into here must supply the filterArgs,
    ' even if it set to Nothing.
    ' *******************************************************************

    Public Function ListAsProductIssuePallets() As List(Of ProductIssuePallet)
        ' Passes Nothing as the filter, so no conditions are supplied to the query, not even the
        ' default DeletedDate one.
        Return ListAsProductIssuePallets(Nothing)
    End Function

    ''' <summary>
    ''' Same query and loading as ProductIssuePallets, but it returns the List itself.
    ''' </summary>
    Private Function ListAsProductIssuePallets(ByVal filterArgs As IFilterArguments) As List(Of ProductIssuePallet)

        Dim datTable As DataTable
        Dim clientList As New List(Of ProductIssuePallet)
        Dim obj As ProductIssuePallet

        Dim SQL As String
        Dim orderBySQL As String

        SQL = "SELECT  ProductIssuePalletId, ProductIssueId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductIssuePallet]"
        orderBySQL = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, orderBySQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using


        For Each row As DataRow In datTable.Rows
            obj = New ProductIssuePallet(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            clientList.Add(obj)
        Next

        Return clientList

    End Function


#Region "ByProductIssueId"

    ''' <summary>
    ''' The ByProductIssueId helpers all build the same filter and differ only in return shape:
    ''' queryable, DataTable, List or combo table.
    ''' </summary>
    Public Function ProductIssuePalletsByProductIssueId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As IQueryable(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        ' Keeps rows whose DeletedDate is on or after the given value, in addition to the
        ' constructor's default condition, and combines that with the ProductIssueId equality
        ' test.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ProductIssuePallets(filterArgs)
    End Function

    Public Function ListAsDataTableByProductIssueId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductIssuePalletsByProductIssueId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As List(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ListAsProductIssuePallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductIssueId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region


#Region "ByPalletId"

    ''' <summary>
    ''' Same pattern as the product issue helpers, filtering on PalletId instead.
    ''' </summary>
    Public Function ProductIssuePalletsByPalletId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As IQueryable(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ProductIssuePallets(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductIssuePalletsByPalletId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As List(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsProductIssuePallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As System.Data.DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region


#Region "ByDeletedDate"

    ''' <summary>
    ''' Filters on DeletedDate alone, using the same on-or-after comparison as the helpers above.
    ''' </summary>
    Public Function ProductIssuePalletsByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductIssuePallets(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductIssuePalletsByDeletedDate(ByVal value As System.DateTime) As List(Of ProductIssuePallet)
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductIssuePallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As System.Data.DataTable
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region


#End Region

#Region "Counts"

    ''' <summary>
    ''' Counts with the same filter as the matching list helper, so a count and its list agree for
    ''' the same arguments.
    ''' </summary>
    Public Function RecordCountByProductIssueId(value As Integer, deletedDate As System.DateTime) As Integer
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletId(value As Integer, deletedDate As System.DateTime) As Integer
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As System.DateTime) As Integer
        Dim filterArgs As New ProductIssuePallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Field Definitions"

    ' *******************************************************************
    ' Field Definitions
    ' Class that offers field name declarations of the columns from the 
    ' main table or expressions.
    ' *******************************************************************

    Public Class FieldNames
        ''' <summary>
        ''' Column name constants for the main table. Id and ProductIssuePalletId both name the key
        ''' column.
        ''' </summary>
        Public Const Id As String = "ProductIssuePalletId"
        Public Const ProductIssuePalletId As String = "ProductIssuePalletId"
        Public Const ProductIssueId As String = DISPLAY_FIELDNAME
        Public Const PalletId As String = "PalletId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column order here must match ToArray and mDataTableInit, because the field list and
        ''' loaded rows are read by those names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductIssuePalletId, ProductIssueId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductIssuePallet]"

        Public Shared Function ToArray() As String()
            ' Gives the field order that GetFieldNames and InitDataRow use, one entry per column
            ' of the open query.
            Return New String() {Id, ProductIssueId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
