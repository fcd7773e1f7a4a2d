' Keeps one row of the ProductToSubProduct link table, which pairs a parent product id with a sub
' product id, in a single-row DataTable and moves it to and from SQL Server through parameterised
' SQL. Filters are built with the nested FilterArguments class, whose constructor calls
' AddDefaultDeletedDateParameter for DeletedDate. The shared Data helpers turn those filters into
' WHERE clauses for opening, existence checks, counts, lists and deletes. A local save runs
' ValidateRecord, then ValidateRecordUsingDatabase (pair uniqueness and timestamp concurrency),
' then an INSERT or an UPDATE keyed on OldId and ConcurTimeStamp, and copies the new key and
' timestamp back into the row. Thin and RDA clients skip the local SQL and route saves, deletes
' and list fetches through DalvaVanProvider.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one link row: mDataRow holds the current record, mbIsNew and OldId decide
''' between INSERT and UPDATE, and OldId plus ConcurTimeStamp identify the stored row for updates
''' and concurrency checks.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class ProductToSubProduct
    Inherits BaseBusinessClass

#Region "Public Constants"

    Public Const DISPLAY_FIELDNAME As String = ""
    'Class Name used by audit logs to log 'tablename' column.
    Public Const ClassNameToText As String = "Product To Sub Product"
    ' Delete Completely once tested
    'Dont delete destroys some designer form linking
    Public Const TABLE_NAME As String = "[dbo].[ProductToSubProduct]"

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Filter builder for this table: each property setter records a table, column, DbType, value
    ''' and operator through SetFilter, and each getter reads the stored value back, with a default
    ''' of 0, DateTime.MinValue or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base class's default DeletedDate parameter, so
            ' callers that only set ids still carry it unless they call ClearFilterParameters
            ' first, as OpenRecord and RecordExists do.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#Region "Properties"
        ''' <summary>
        ''' Takes a list of product ids and hands it to SetFilter with the "=" operator; how a list
        ''' value becomes SQL is decided by SetFilter.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' The optional index picks the comparison, so filterArgs.Id("&lt;&gt;") = 12 adds
        ''' ProductToSubProductId &lt;&gt; 12, which ValidateRecordUsingDatabase uses to leave the
        ''' record itself out of its duplicate count.
        ''' </summary>
        Public Overloads Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductToSubProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductToSubProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property [ProductId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property [SubProductId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SubProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used with "&gt;=" by the By... helpers further down, and with "=" and
        ''' Constants.EmptyDateValue by FetchSubProductParents.
        ''' </summary>
        Public Overloads Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from-to pair for DeletedDate through SetDateRange rather than a single
        ''' comparison.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent uses to match the stored row by its
        ''' ConcurTimeStamp bytes.
        ''' </summary>
        Public Overloads Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As [Byte]())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.[Binary], value, arithOperator)
            End Set
        End Property
#End Region
    End Class
#End Region

#Region "Field Names"

    ''' <summary>
    ''' Column-name constants; OpenRecordSelect, ToArray, mDataTableInit and the SELECT strings in
    ''' ProductToSubProducts and ListAsProductToSubProducts list the same six columns in the same
    ''' order, so a new column has to be added in each of them.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductToSubProductId both name the primary key column, so either constant can be
        ''' used for it.
        ''' </summary>
        Public Const [Id] As String = "ProductToSubProductId"
        Public Const [ProductToSubProductId] As String = "ProductToSubProductId"
        Public Const [ProductId] As String = "ProductId"
        Public Const [SubProductId] As String = "SubProductId"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = _
            "SELECT  ProductToSubProductId, ProductId, SubProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
            & " FROM [dbo].[ProductToSubProduct]"

        ''' <summary>
        ''' Returns the six column names in table order; GetFieldNames returns this array, and
        ''' InitDataRow passes it to the base InitDataRow.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim sArray As New List(Of String)
            sArray.Add("ProductToSubProductId")
            sArray.Add(ProductId)
            sArray.Add(SubProductId)
            sArray.Add(DeletedDate)
            sArray.Add(CreatedDateTime)
            sArray.Add(ConcurTimeStamp)
            Return sArray.ToArray
        End Function

    End Class

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column: "ID" maps to the primary
    ''' key, the other five names map to columns of the same name, and any other member raises
    ''' NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sMemberName As String
        Select Case m.Name
            Case "ID"
                sMemberName = "ProductToSubProductId"
            Case "ProductId"
                sMemberName = "ProductId"
            Case "SubProductId"
                sMemberName = "SubProductId"
            Case "DeletedDate"
                sMemberName = "DeletedDate"
            Case "CreatedDateTime"
                sMemberName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sMemberName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return sMemberName
    End Function

#End Region

#Region "Instance Methods"

#Region "Public Methods"

#Region "Properties"

    ' Don't listed in designers if not required in Generic user interface
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so formatting this object loads the Product and SubProduct
    ''' records it links to.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds "product, sub product" from the two linked records' UniqueDescription values. The
    ''' first Length test sees an empty builder and adds nothing; the second adds the comma only
    ''' when the product text was non-empty, so "Apple" and "Pear" give "Apple, Pear" and an empty
    ''' product text gives just "Pear". Reading either side can throw ApplicationException when that
    ''' record cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sUniqueDescription As New System.Text.StringBuilder
            With sUniqueDescription
                If .Length > 0 Then .Append(", ")
                .Append(Product.UniqueDescription)

                If .Length > 0 Then .Append(", ")
                .Append(SubProduct.UniqueDescription)
            End With
            Return sUniqueDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key column; ValueMember returns the same name.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductToSubProductId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductToSubProductId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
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
    ''' A DBNull key reads as 0, the value that OpenRecord, RecordData and Clone treat as not yet
    ''' saved; setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item("ProductToSubProductId")) Then Return 0
            Return mDataRow.Item("ProductToSubProductId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("ProductToSubProductId") = DBNull.Value
            Else
                mDataRow.Item("ProductToSubProductId") = value
            End If
        End Set
    End Property

    <RadPropertyKey("[dbo].[ProductToSubProduct]", "ProductId")> _
               <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")> _
        <System.ComponentModel.DisplayName("Product")> _
        <System.ComponentModel.DataAnnotations.UIHint("DDLProducts")> _
               <RadListFilter(True, 0)> _
    Public Property ProductId() As Integer
        Get
            ' CType throws if the column holds DBNull; the column default of -1 from
            ' mDataTableInit keeps a fresh row readable.
            Return CType(mDataRow.Item("ProductId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("ProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Product for ProductId, created on first use and reopened whenever its ID no longer
    ''' matches ProductId.
    ''' </summary>
    Private _product As Product
    Public ReadOnly Property Product As Product
        Get
            ' First access builds an empty Product in this object's transaction and calls AddNew
            ' on it before the id comparison below.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                ' Example: the cache holds product 5 and ProductId is now 8, so record 8 is opened
                ' into the same instance. With ProductId -1, the column default, the cache is
                ' reset with AddNew instead of querying for id -1.
                If CInt(.ID) <> ProductId Then
                    If (ProductId = -1) Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(ProductId)
                        If Not myResult.Result = IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is cleared so the next read starts over; the With block
                            ' still refers to the old instance, so .ClassNameAsWords in the
                            ' message below does not see Nothing.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    <RadPropertyKey("[dbo].[ProductToSubProduct]", "SubProductId")> _
               <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sub Product is required")> _
        <System.ComponentModel.DisplayName("Sub Product")> _
        <System.ComponentModel.DataAnnotations.UIHint("DDLProducts")> _
    Public Property SubProductId() As Integer
        Get
            Return CType(mDataRow.Item("SubProductId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("SubProductId") = value
        End Set
    End Property

    Private _subProduct As Product
    ''' <summary>
    ''' Same lazy load and reopen rule as Product, driven by SubProductId and cached separately in
    ''' _subProduct, so both sides of the link can be read without one replacing the other.
    ''' </summary>
    Public ReadOnly Property SubProduct As Product
        Get
            If _subProduct Is Nothing Then
                _subProduct = New Product(mSysArgs, mDbTransaction)
                _subProduct.AddNew()
            End If
            With _subProduct
                If CInt(.ID) <> SubProductId Then
                    If (SubProductId = -1) Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(SubProductId)
                        If Not myResult.Result = IMethodResult.MethodResultStatus.Ok Then
                            _subProduct = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subProduct
        End Get
    End Property
    <RadPropertyKey("[dbo].[ProductToSubProduct]", "DeletedDate")> _
               <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        <System.ComponentModel.DisplayName("Deleted Date")> _
    Public Property DeletedDate() As DateTime
        Get
            ' CDate throws on DBNull; AddNew and the column default both put
            ' Constants.EmptyDateValue here instead.
            Return CDate((mDataRow.Item("DeletedDate")))
        End Get
        Set(ByVal value As DateTime)
            ' Date.MinValue is treated as no deletion date and stored as Constants.EmptyDateValue,
            ' and RecordIsDeleted follows the stored value; RecordData applies the same rule when
            ' it loads a dictionary.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[ProductToSubProduct]", "CreatedDateTime")> _
               <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
        <System.ComponentModel.DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull creation time reads as Nothing, which for DateTime is DateTime.MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return CDate((mDataRow.Item("CreatedDateTime")))
        End Get
    End Property

    <RadPropertyKey("[dbo].[ProductToSubProduct]", "ConcurTimeStamp")> _
        <System.ComponentModel.DisplayName("Concur Time Stamp")> _
        <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            ' These bytes are sent with an UPDATE and compared in its WHERE clause; SaveRecord
            ' overwrites them from the output parameter after each successful write.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow.Item("ConcurTimeStamp")
        End Get
        Set(ByVal value As [Byte]())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property


#End Region


    ' Makes this record appear to be new (so that it can be cloned)
    Public Overrides Sub AddNew()
        ' Resets the state flags, then replaces mDataRow with a row carrying the mDataTableInit
        ' defaults, so the next SaveRecord builds an INSERT; OldId 0 marks that no stored row is
        ' behind it.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set only locally; CreateInsertDbCommand does not send this column.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every column value of the current row but zeroes the key and marks the record new,
        ' so the next SaveRecord inserts a copy; the old ConcurTimeStamp stays in the row, but an
        ' insert only reads that parameter back.
        mbIsNew = True
        OldId = 0
        mDataRow.Item("ProductToSubProductId") = 0
    End Sub

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProductToSubProduct.FilterArguments
    End Function

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record; any other value is converted with CInt and checked through a cleared
    ''' filter on the key alone.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If (IsDBNull(value)) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return RecordExists(CType(filterArgs, IFilterArguments))
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a blank row with this class's column types and defaults,
        ' which the base InitDataRow receives together with the six field names.
        Dim newRow As DataRow = New ProductToSubProduct(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

#Region "GetIdByCode"

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

    Public Overrides Function GetFieldNames() As String()
        Return ProductToSubProduct.FieldNames.ToArray()
    End Function


#Region "OpenRecord"

    ''' <summary>
    ''' A key that converts to 0 is refused with InValid before any query. The CInt call throws for
    ''' a value that cannot convert, instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InValid, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the link by its pair of product ids on a cleared filter, which is the same pair
    ''' FetchListTestUnique treats as the unique key.
    ''' </summary>
    Public Overloads Function OpenRecordByProductIdSubProductId(ByVal productId As Integer, ByVal subProductId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductId = productId
            .SubProductId = subProductId
            Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End With
    End Function

#End Region

    ''' <summary>
    ''' Returns the base RecordExists result for a cleared filter on the pair; this matches the
    ''' check SaveCheckedListData makes for a "Product" parent.
    ''' </summary>
    Public Function RecordExistsForProductIdSubProductId(ByVal productId As Integer, ByVal subProductId As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductId = productId
            .SubProductId = subProductId
            RecordExistsForProductIdSubProductId = RecordExists(CType(filterArgs, IFilterArguments))
        End With
    End Function

#Region "Save Record/s"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' Picks AddNew or Update from mbIsNew before anything runs, so the audit and broadcast below
    ''' report the kind of write attempted, even though mbIsNew is cleared after success.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myActionType As IObjectEvents.zalbeRexAction
        Dim myMethodResult As IMethodResult = New MethodResult
        If mbIsNew Then
            myActionType = IObjectEvents.zalbeRexAction.AddNew
        Else
            myActionType = IObjectEvents.zalbeRexAction.Update
        End If
        ' Thin and RDA clients hand the whole save to DalvaVanProvider. Local validation, audit and
        ' AcceptChanges do not run, and events are broadcast only on success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Dim providerResult As New MethodResult
                ' The provider fills providerResult.ErrorMessage on failure, and failure is
                ' reported as SoftFail.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(myActionType, ID)
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.SoftFail
                End If
                Return providerResult
            Case Else
                ' Cleared at the start of every local save; it is set again only when the write
                ' affects no rows.
                ReOpenRequired = False
                Dim mResults As List(Of IValidateRecordResult)

                ' Field checks come first and the database checks add to the same list, so one
                ' failed save reports every problem at once.
                mResults = ValidateRecord()
                ValidateRecordUsingDatabase(mResults)
                ' Outcomes in order: any validation error returns those errors without writing; no
                ' pending changes returns Ok without a database call; otherwise the command runs.
                If mResults.Count > 0 Then
                    SaveRecord = New MethodResult(mResults)
                ElseIf Not HasChanges Then
                    SaveRecord = New MethodResult(IMethodResult.MethodResultStatus.Ok)
                Else
                    Try
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows happens when an UPDATE finds no row with OldId and
                        ' the current timestamp, for example after another user saved it. The
                        ' caller gets NotFound, and ReOpenRequired tells it to reload.
                        If (Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0) Then
                            ' Nothing effected... best to reload data into dataRow
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                        End If
                        If mbIsNew Then
                            ' Only inserts read the new identity from ReturnId, which the batched
                            ' SELECT fills with SCOPE_IDENTITY().
                            mDataRow.Item("ProductToSubProductId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                        End If
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp
                        ' is copied back after every successful write and the next UPDATE compares
                        ' against it.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                        SaveRecordAudit(myActionType)

                        ' AcceptChanges runs after the audit and marks the row unchanged; OldId
                        ' then takes the saved key, so later UPDATEs and IsTimeStampCurrent target
                        ' this row.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(myActionType, ID)
                        OldId = ID
                        mbIsNew = False
                        myMethodResult.Result = IMethodResult.MethodResultStatus.Ok
                    Catch ex As Exception
                        ' Any exception from building, running or auditing the command becomes a
                        ' failed MethodResult; when it comes before AcceptChanges, the row keeps
                        ' its pending changes.
                        myMethodResult = New MethodResult("Error Saving Product To Sub Product", ex)
                    End Try
                    Return myMethodResult
                End If
        End Select
    End Function
    ''' <summary>
    ''' Synchronises the links of one parent with a checked list for parentObjectTypeName "Product".
    ''' Each checked id gets a link row if none matches, and each unchecked id has its matching rows
    ''' deleted. Example: parent 5, checked {7, 9} and unchecked {3} leave pairs (5,7) and (5,9)
    ''' present and remove (5,3).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.SoftFail
                End If
                Return providerResult
            Case Else
                ' parentId and each list item are converted with CType to Integer, so non-numeric
                ' entries throw rather than being skipped.
                Dim aParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As New ProductToSubProduct.FilterArguments
                With filterArgs
                    ' Check in values
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim aValue As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        ' Now assign the appropriate parent object relationship ID
                        Select Case parentObjectTypeName
                            Case "Product"
                                .ProductId = aParentId
                                .SubProductId = aValue
                        End Select
                        If RecordExists(CType(filterArgs, IFilterArguments)) = False Then
                            ' AddNew replaces this object's row, so after the loop the instance
                            ' holds the last inserted link; the ids are read back through the
                            ' filter's getters.
                            AddNew()
                            ' Now assign the appropriate parent object relationship ID
                            ProductId = .ProductId
                            SubProductId = .SubProductId
                            ' Saved without broadcasting. The first failing save ends the whole
                            ' call with its result, and links inserted before it are not undone
                            ' here.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return saveResult
                        End If
                    Next
                    ' Check out values
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim aValue As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        ' Now assign the appropriate parent object relationship ID
                        Select Case parentObjectTypeName
                            Case "Product"
                                .ProductId = aParentId
                                .SubProductId = aValue
                        End Select
                        If RecordExists(CType(filterArgs, IFilterArguments)) = True Then
                            ' EnforceDelete stays set on this instance after the loop, which also
                            ' changes GetDeleteFilterArguments and DeleteRecord for later calls.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return deleteResult
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Chooses the SQL by mbIsNew but builds parameters by bIsInsert; SaveRecord passes mbIsNew for
    ''' both, so the statement and its parameters agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim mySqlStatement As New System.Text.StringBuilder
        mySqlStatement.Append("INSERT INTO [dbo].[ProductToSubProduct](")
        mySqlStatement.Append("ProductId")
        mySqlStatement.Append(", SubProductId")
        mySqlStatement.Append(", DeletedDate")
        mySqlStatement.Append(") VALUES(")
        mySqlStatement.Append(" @ProductId")
        mySqlStatement.Append(", @SubProductId")
        mySqlStatement.Append(", @DeletedDate")
        mySqlStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToSubProduct] WHERE ProductToSubProductId= SCOPE_IDENTITY()")
        CreateInsertDbCommand = myDb.GetSqlStringCommand(mySqlStatement.ToString)
    End Function

    ''' <summary>
    ''' Optimistic concurrency: the row is matched on OldId and on the timestamp the record was
    ''' loaded with. A row changed elsewhere matches nothing, and SaveRecord returns NotFound. The
    ''' trailing SELECT reads back the timestamp the update produced.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySqlStatement As New System.Text.StringBuilder
        mySqlStatement.Append("UPDATE [dbo].[ProductToSubProduct] SET ")
        mySqlStatement.Append(SaveRecordUpdateSQLGet())
        mySqlStatement.Append(" WHERE ProductToSubProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySqlStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToSubProduct] WHERE ProductToSubProductId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySqlStatement.ToString)
        ' WhereId is OldId, the key the record was loaded or last saved under, not the current ID
        ' column.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "SubProductId", DbType.Int32, SubProductId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through SqlClient directly, so the command from myDb
        ' must be a SqlCommand or the CType throws InvalidCastException.
        Dim myParaTimeStamp As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter is output only. An update sends the
        ' current bytes for the WHERE comparison and receives the new ones from the trailing
        ' SELECT.
        If (bIsInsert) Then
            myParaTimeStamp.Direction = ParameterDirection.Output
        Else
            myParaTimeStamp.Direction = ParameterDirection.InputOutput
            myParaTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both paths, but only inserts copy it into the row.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate Record"

    ''' <summary>
    ''' When true, new records skip the duplicate-pair query in ValidateRecordUsingDatabase; records
    ''' that are not new are always checked.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Rejects ids of 0 or less, which covers the -1 default a fresh row gets from mDataTableInit.
    ''' Example: AddNew then SaveRecord without setting ProductId gives "Product must be specified."
    ''' keyed on the ProductId column.
    ''' </summary>
    Overloads Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim aList As New List(Of IValidateRecordResult)
        If ProductId <= 0 Then
            aList.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If
        If SubProductId <= 0 Then
            aList.Add(New ValidateRecordResult(FieldNames.SubProductId, "Sub Product must be specified."))
        End If

        Return aList
    End Function
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' *********************************************************************************
        '   Make sure a record does not already exist with these details.
        '   We also have to make sure we exclude records we have soft deleted
        '   taking care not to present the user with a warning if the only
        '   duplication is with a soft deleted record.
        '   We can achieve this by excluding soft deleted records from the check.
        ' *********************************************************************************
        If Not (SkipDbUniquesness And IsNew) Then
            ' We must also chek the new unsaved ID does not conflict with an existing ID.
            ' This may occur if we load all ID's when in WinRad *Fetch uniqueness checking
            ' functions such as FetchListTestUnique do not bring back delete records or
            ' we may not be monitoring every instance.
            ' I.e. a user might have a delete record open for edit on another computer
            ' which brought a value back into use
            Dim filterArgs As New ProductToSubProduct.FilterArguments
            ' Counts other rows with the same pair. For a new record the key is 0, so every match
            ' counts; when editing record 12, the Id("<>") filter leaves row 12 itself out.
            With filterArgs
                .ProductId = ProductId
                .SubProductId = SubProductId
                .Id("<>") = CInt(ID)
                Dim result As Integer
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, CType(filterArgs, IFilterArguments), "SELECT COUNT(ProductToSubProductId) AS Tally FROM [dbo].[ProductToSubProduct] ")
                    result = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using
                ' Any count above zero adds one error on the key column, and SaveRecord then stops
                ' before any write.
                If result > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.ProductToSubProductId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If
        ' The concurrency check runs regardless of SkipDbUniquesness, and its error also blocks
        ' the save.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region "Concurrency Controls"

    ' Only define squBaseProperties.ConcurTimeStamp if using Concurrency Controls...

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Compares the stored row with key OldId against the timestamp held in this row, using the
    ''' base overload on a cleared filter. The constant test before it never returns early, because
    ''' FieldNames.ConcurTimeStamp is non-empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
        End With
    End Function



#End Region


#Region "Delete Record/s"

    ''' <summary>
    ''' Only a value equal to the Int32 0 is refused here; other forms of zero reach OpenRecord,
    ''' which refuses any value whose CInt is 0.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InValid, "Unable to delete " & ClassNameAsWords & " & record where ProductToSubProductId has not been specified.")
        Dim myMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Dim providerResult As IMethodResult = New MethodResult
                ' Thin and RDA clients delegate the whole delete, passing EnforceDelete, and
                ' broadcast only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.SoftFail
                End If
                Return providerResult
            Case Else
                Try
                    Dim filterArgs As ProductToSubProduct.FilterArguments

                    ' Loads the target into this instance first, so DeletedDate below and the
                    ' audit describe the record being deleted.
                    myMethodResult = Me.OpenRecord(value)
                    'Test if Record Soft Deleted
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Ok AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok) 'Record already soft deleted - delete not required - return success
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return myMethodResult
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so in the local branch only an error message stops the delete.
                    myMethodResult = DeleteRecordOK(value, True)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return myMethodResult
                    End If
                    'First Delete any child records
                    myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class returns Ok, so this check passes straight on to
                    ' the delete statement.
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return myMethodResult
                    End If
                    filterArgs = New ProductToSubProduct.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The command comes from the base CreateDeleteDbCommand for a key-only
                        ' filter. The affected row count is not checked, so the call still reports
                        ' Ok when no row matched.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End With

                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                Catch ex As Exception
                    ' Catch foreign key constraint error and convert into a MethodResult message...
                    If TypeOf ex Is SqlClient.SqlException AndAlso _
                        (CType(ex, SqlClient.SqlException)).Number = 547 Then
                        ' Reached only for a SqlException with this Number. Every other
                        ' exception, SQL or not, gets the generic text below.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Product To Sub Product' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Thin and RDA clients get errors and warnings from the provider. Locally nothing between
    ''' creating the result and testing it adds a message, so the outcome rests on the order of
    ''' tests: an error message returns it, ignoreWarnings returns Ok, a warning returns it for
    ''' display, otherwise Ok.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.InValid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.InValid
                End If
                Return myMethodResult
            Case Else

                '*************************************************************************************
                ' This function checks only constraint conditions which would result in a Foreign Key
                ' SQL Error (213) if a delete operation was attempted. The user is informed of
                ' the problem and the delete operation is aborted.
                '*************************************************************************************
                Dim sWord As String = ClassNameAsWords
                If Len(myMethodResult.ErrorMessage) > 0 Then
                    Return myMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                ElseIf Len(myMethodResult.WarningMessage) > 0 Then
                    'warning condition(s) discovered - display to user
                    Return (myMethodResult)
                End If
                myMethodResult.Result = IMethodResult.MethodResultStatus.Ok
                Return (myMethodResult)
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance built without this object's transaction is handed to the base overload,
        ' so this object's own row is left alone.
        Dim dataObject As IDataObject = New ProductToSubProduct(mSysArgs)
        Return DeleteRecordsByIds(dataObject, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Uses an uncleared filter, which still carries the default DeletedDate parameter from the
        ' FilterArguments constructor.
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return (New MethodResult(IMethodResult.MethodResultStatus.Ok))
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product To Sub Product", ex)
        End Try
    End Function

#Region "Delete specific Record"
    ''' <summary>
    ''' EnforceDelete decides whether the filter is cleared. When it is set, ClearFilterParameters
    ''' runs before the caller adds its id; otherwise the constructor's default DeletedDate
    ''' parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductToSubProduct.FilterArguments
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link whose parent is the given product, using the filter from
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ProductToSubProduct.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySubProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ProductToSubProduct.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SubProductId = value
        Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

    ' ******************************************************************************************************
    ' Use in conjunction with DeleteRecord
    ' ******************************************************************************************************
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this early exit is never taken.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub ' nothing to do here
        'ReActivate any child records
        Dim myProductToSubProduct As New ProductToSubProduct(mSysArgs, mDbTransaction)
        ' A separate instance is opened and saved, so this object's own row, OldId and timestamp
        ' are not changed by the reactivation.
        Dim myMethodResult As IMethodResult = myProductToSubProduct.OpenRecord(value)

        ' Throw new error if it fails to open
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(myMethodResult.ErrorMessage)
        ' Example: a record deleted at 10:30 gives 10:29 for ReActivateChildRecords, which does
        ' nothing in this class.
        Dim originalDeletedDate As Date = myProductToSubProduct.DeletedDate.AddMinutes(-1)
        ' Through the DeletedDate setter, this also sets RecordIsDeleted to False before the save.
        myProductToSubProduct.DeletedDate = Constants.EmptyDateValue
        myMethodResult = myProductToSubProduct.SaveRecord
        ' Throw new error if it fails to save
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(myMethodResult.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub


    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "Non Shared Methods"
#Region "Ram FetchLists"

    ''' <summary>
    ''' Public entry point with a fresh filter, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Function ProductToSubProducts() As IQueryable(Of ProductToSubProduct)
        Return ProductToSubProducts(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs the six-column select with the filter and wraps each row in its own instance through
    ''' OpenRecordByDataRow. The array is returned as an in-memory IQueryable, so further LINQ
    ''' operators run in memory rather than in SQL.
    ''' </summary>
    Private Function ProductToSubProducts(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductToSubProduct)
        Dim myList As New List(Of ProductToSubProduct)
        Dim mySelectStatement As String = "SELECT  ProductToSubProductId, ProductId, SubProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
        & " FROM [dbo].[ProductToSubProduct]"
        Dim myOrderBy As String = String.Empty
        Dim myTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelectStatement, myOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myProductToSubProduct As ProductToSubProduct
        For Each row As DataRow In myTable.Rows
            myProductToSubProduct = New ProductToSubProduct(mSysArgs, mDbTransaction)
            myProductToSubProduct.OpenRecordByDataRow(row)
            myList.Add(myProductToSubProduct)
        Next
        Return myList.ToArray.AsQueryable
    End Function
#End Region
#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ProductToSubProduct.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectStatement As String
        Dim orderBy As String
        Dim groupBy As String
        Dim whereStatement As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))
            Case Else

                ' Only an empty OptionalStringArgument is supported, and any other value throws
                ' SystemException; thin and RDA clients never reach this test.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' LIST_SQL left-joins Product twice, so links whose product rows are
                        ' missing still appear, with null descriptions.
                        selectStatement = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereStatement = Data.CreateWhereFromArrayList(filterArgs)

            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, whereStatement, orderBy, groupBy)
                    ' Return the results - Sorted by Description ASC
                    Return (Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand))
                End Using
        End Select
    End Function

#Region "LIST_SQL"
    ''' <summary>
    ''' Product_1 is a second copy of Product joined on SubProductId, so one row gives both the
    ''' parent and the sub product descriptions.
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT ProductToSubProductId, " _
        & " Product.ProductDescription As [Product Product Description], " _
        & " Product_1.ProductDescription As [Sub Product Product Description]" _
        & " FROM [dbo].[ProductToSubProduct]" _
    & " LEFT OUTER JOIN Product ON [dbo].[ProductToSubProduct].ProductId = Product.ProductId" _
    & " LEFT OUTER JOIN Product AS Product_1 ON [dbo].[ProductToSubProduct].SubProductId = Product_1.ProductId"
    Private Const LIST_SQL_ORDER_BY As String = _
        " ORDER BY Product.ProductDescription, Product_1.ProductDescription"
#End Region

#End Region

#Region "FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ProductToSubProduct.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectStatement As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                ' The combo shows the key as ID and only the parent product description, so two
                ' links with the same parent show the same text; the empty orderBy set above is
                ' replaced by the description sort.
                selectStatement = "SELECT  [dbo].[ProductToSubProduct].ProductToSubProductId As [ID], [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[ProductToSubProduct] " & _
        " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ProductToSubProduct].ProductId = [dbo].[Product].ProductId"
                orderBy = " ORDER BY dbo.Product.ProductDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereStatement As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the statement with the WHERE text built from the filter.
        Return FetchListForComboControl(filterArgs, selectStatement, whereStatement, orderBy, groupBy)
    End Function


    ' ******************************************************************************************************
    ' Shared function - can be used by InsertCommand CreateMethod
    ' Looks for a records that matches NEW values for fields comprising the unique key
    ' Returns true if record already exists
    ' ******************************************************************************************************
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' ProductId and SubProductId together form the unique key checked against the rows already
        ' in datTable; GetMappedFieldNames translates the names before the check.
        Dim fields() As String = {"ProductId", "SubProductId"}
        fields = GetMappedFieldNames(fields)
        Return (Data.IsRecordUniqueInDataTable(datTable, row, fields))
    End Function

#End Region


#Region "FetchList"

    ''' <summary>
    ''' Delegates with an empty ORDER BY text.
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a fresh filter, so the default DeletedDate parameter applies.
        If filterArgs Is Nothing Then
            filterArgs = New ProductToSubProduct.FilterArguments
        End If

        Dim selectStatement As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Unlike LIST_SQL this uses INNER JOINs, so links whose product or sub product row
                ' is missing are left out.
                selectStatement = "SELECT [dbo].[ProductToSubProduct].ProductToSubProductId AS [ID], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], Product_1.ProductId, Product_1.ProductDescription AS [Sub Product], [dbo].[ProductToSubProduct].DeletedDate AS [Deleted Date], [dbo].[ProductToSubProduct].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductToSubProduct] " & _
                    " INNER JOIN dbo.[Product] ON [dbo].[ProductToSubProduct].[ProductId] = dbo.[Product].[ProductId]" & _
                    " INNER JOIN dbo.[Product] AS Product_1 ON [dbo].[ProductToSubProduct].[SubProductId] = Product_1.[ProductId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' CREATE WHERE STRING
        Dim whereStatement As String = Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, selectStatement, whereStatement, orderBySql, groupBy))
    End Function

#End Region
#Region "FetchDataSet"
    ''' <summary>
    ''' Thin and RDA clients pass named fetches to the provider; locally every name is rejected with
    ''' SystemException.
    ''' </summary>
    Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else
                Dim s As String = fetchName
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Locally no method name is supported: errmsg is set and False is returned. Thin and RDA
    ''' clients go to the provider.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                Dim s As String = methodName
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule: the provider for thin and RDA clients, otherwise
    ''' errMsg is set and False is returned.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientThin, ISystemArguments.ClientTypeIndex.ClientRDA
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
            Case Else
                Dim s As String = fetchName
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region "Shared Methods"

#Region "AsProductToSubProduct FetchList"

    ''' <summary>
    ''' Passes Nothing instead of a FilterArguments, unlike ProductToSubProducts(), so no filter
    ''' object and no default DeletedDate parameter reach Data.CreateCommand.
    ''' </summary>
    Public Function ListAsProductToSubProducts() As List(Of ProductToSubProduct)
        Return ListAsProductToSubProducts(Nothing) ' as complete set
    End Function
    ''' <summary>
    ''' Same load as ProductToSubProducts, but returns a List rather than an IQueryable.
    ''' </summary>
    Private Function ListAsProductToSubProducts(ByVal filterArgs As IFilterArguments) As List(Of ProductToSubProduct)
        Dim myList As New List(Of ProductToSubProduct)
        Dim mySelectStatement As String = "SELECT  ProductToSubProductId, ProductId, SubProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
        & " FROM [dbo].[ProductToSubProduct]"
        Dim myOrderBy As String = String.Empty
        Dim myTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelectStatement, myOrderBy)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myProductToSubProduct As ProductToSubProduct
        For Each row As DataRow In myTable.Rows
            myProductToSubProduct = New ProductToSubProduct(mSysArgs, mDbTransaction)
            myProductToSubProduct.OpenRecordByDataRow(row)
            myList.Add(myProductToSubProduct)
        Next
        Return myList
    End Function
#End Region

    ''' <summary>
    ''' Each By helper from here on pairs a DeletedDate "&gt;=" filter with the chosen id and passes
    ''' it to one of four loaders: ProductToSubProducts, ListAsDataTable, ListAsProductToSubProducts
    ''' or FetchListForComboControl.
    ''' </summary>
    Public Function ProductToSubProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ProductToSubProducts(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToSubProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsProductToSubProducts(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductToSubProductsBySubProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubProductId = value
        Return ProductToSubProducts(filterArgs)
    End Function

    Public Function ListAsDataTableBySubProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToSubProductsBySubProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubProductId = value
        Return ListAsProductToSubProducts(filterArgs)
    End Function

    Public Function FetchListForComboControlBySubProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductToSubProductsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductToSubProducts(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductToSubProductsByDeletedDate(ByVal value As DateTime) As List(Of ProductToSubProduct)
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductToSubProducts(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate "&gt;=" and ProductId filter
    ''' that the By helpers use.
    ''' </summary>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountBySubProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubProductId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        ' for Database & Filter Services
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' for GUI
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        ' for transacted GUI? FilterServices?
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Primary constructor for GUI objects
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Common to all overloaded constructors
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the error texts built by DeleteRecord and by the Product and
        ' SubProduct loaders; UsesDeletedDate is set alongside it.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Methods Not Checked"

    ''' <summary>
    ''' Returns the six-column select held in FieldNames.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function



    ''' <summary>
    ''' The getter converts the current row to a dictionary; the setter loads a dictionary into the
    ''' row and rebuilds the state flags from it.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first so the copy has a target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId takes the loaded key, and a key of 0 marks the record new, so a dictionary
            ' with key 0 is inserted on the next save and one with key 12 updates row 12.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("ProductToSubProductId")) = 0)
            ' Same rule as the DeletedDate setter: any date other than Constants.EmptyDateValue
            ' means deleted.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#End Region

#Region "Private Data Methods"

    ''' <summary>
    ''' Defines the single-row table, and the defaults matter elsewhere. Key 0 means unsaved. A
    ''' value of -1 in ProductId or SubProductId means unset: the Product and SubProduct loaders
    ''' call AddNew for it, and ValidateRecord rejects it. CreatedDateTime has no default, so it
    ''' stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Projects the structure of the data table used
        mDataTable = New DataTable

        With mDataTable
            Dim aColumn As DataColumn
            ' Initialise any NotNullColumns in this order.
            aColumn = New DataColumn("ProductToSubProductId", GetType([Int32]))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn("ProductId", GetType([Int32]))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn("SubProductId", GetType([Int32]))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn("DeletedDate", GetType(DateTime))
            aColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(aColumn)
            aColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(aColumn)
            aColumn = New DataColumn("ConcurTimeStamp", GetType([Byte]()))
            aColumn.DefaultValue = Nothing
            .Columns.Add(aColumn)
        End With
    End Sub
    ''' <summary>
    ''' Returns the ProductId and SubProductId pairs that match the caller's filter.
    ''' </summary>
    Public Function FetchParentSubProductIds(ByVal filterArgs As ProductToSubProduct.FilterArguments) As DataTable
        'id in multi produce + sub produce id in bought in produce and 
        'needs to return parent produce table and join table
        Dim selectStatement As String = "SELECT ProductToSubProduct.ProductId, ProductToSubProduct.SubProductId " & _
              "FROM ProductToSubProduct"
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, CType(filterArgs, IFilterArguments), selectStatement)
            Return (Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand))
        End Using
    End Function

    ''' <summary>
    ''' Returns the parent products of one sub product. The join is on
    ''' ProductToSubProduct.ProductId, and the filter keeps links with this SubProductId whose
    ''' DeletedDate equals Constants.EmptyDateValue.
    ''' </summary>
    Public Function FetchSubProductParents(ByVal subProductId As Integer) As DataTable
        Dim filterArgs As New ProductToSubProduct.FilterArguments
        'Return all active parent products for sub product in allocation detai
        Dim selectStatement As String = "SELECT Product.ProductId, Product.ProductCode, Product.ProductDescription, Product.FruitPerPack " & _
        "FROM Product INNER JOIN ProductToSubProduct ON Product.ProductId = ProductToSubProduct.ProductId"
        filterArgs.SubProductId = subProductId
        filterArgs.DeletedDate = Constants.EmptyDateValue
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, CType(filterArgs, IFilterArguments), selectStatement)
            Return (Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand))
        End Using

    End Function

    ''' <summary>
    ''' Joins Product on ProductToSubProduct.SubProductId, so it returns the sub products linked to
    ''' productId, each with the quantity of its order line in the given order.
    ''' </summary>
    Public Function FetchOrderParentSubProducts(ByVal productId As Integer, ByVal orderId As Integer) As DataTable

        Dim whereArguments As New List(Of IFilterParameter)

        Dim myStatement = "SELECT Product.ProductId, Product.ProductCode, Product.ProductDescription, Product.ExternalProductBarcode, OrderLine.Quantity AS OrderedQuantity" _
                       & " FROM Product INNER JOIN ProductToSubProduct ON Product.ProductId = ProductToSubProduct.SubProductId" _
                       & " INNER JOIN OrderLine ON Product.ProductId = OrderLine.ProductID INNER JOIN [Order] ON OrderLine.OrderID = [Order].OrderID"
        Dim whereStatement As String = ""
        With whereArguments
            ' FilterParameter entries are built by hand instead of through FilterArguments, so no
            ' default DeletedDate parameter is added; the link and order line deletion conditions
            ' are listed explicitly.
            .Add(New FilterParameter(TableName, "ProductId", DbType.Int32, productId, "="))
            .Add(New FilterParameter(TableName, "DeletedDate", DbType.Date, Constants.EmptyDateValue, "="))
            .Add(New FilterParameter("[dbo].[Order]", "OrderID", DbType.Int32, orderId, "=", "OrderDeletedDate"))
            .Add(New FilterParameter("[dbo].[OrderLine]", "DeletedDate", DbType.Date, Constants.EmptyDateValue, "=", "OrderLineDeletedDate"))
        End With
        whereStatement = Data.CreateWhereFromArrayList(whereArguments)

        ' This CreateCommand overload takes mSysArgs and the parameter list rather than mDb and a
        ' FilterArguments. Rows are ordered by the value dbo.fnSortNumericAlpha returns for each
        ' ProductCode.
        Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, whereArguments, myStatement, whereStatement, " ORDER BY dbo.fnSortNumericAlpha(Product.ProductCode)")
            Return (Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand))
        End Using

    End Function

    ''' <summary>
    ''' Collects the parent product ids of each allocation product plus that product's own id, and
    ''' skips products with no active parents entirely. Union drops duplicates and keeps first-seen
    ''' order. Example: product 10 with parents 20 and 21, product 11 with none and product 12 with
    ''' parent 20 give 20, 21, 10, 12.
    ''' </summary>
    Public Function GetOrderParentProductIdClosure(ByVal productsToMatch As IEnumerable(Of DorleZa.Interfaces.IAllocationProduct)) As IEnumerable(Of Integer)
        Dim idList As New List(Of Integer)
        For Each allocationProduct In productsToMatch
            ' One FetchSubProductParents query runs per product in the input.
            Dim parentsSubProducts As DataTable = FetchSubProductParents(CInt(allocationProduct.ID))
            If parentsSubProducts.Rows.Count = 0 Then Continue For 'no parent products
            idList = idList.Union(parentsSubProducts.AsEnumerable.Select(Function(row) row.NzInt("ProductId")).Distinct).Union({CInt(allocationProduct.ID)}).ToList
        Next
        Return idList
    End Function

#End Region


End Class
