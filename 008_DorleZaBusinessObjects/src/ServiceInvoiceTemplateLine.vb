' Maps one row of [dbo].[ServiceInvoiceTemplateLine] to a business object whose values live in
' mDataRow, and builds the SQL to insert, update, list, count, soft-delete and reactivate those
' rows. Typed properties read and write mDataRow directly, and the related template, charge method
' and service type objects are opened on demand from the foreign-key columns. For WCF and Console
' clients, saves, deletes, delete checks, ListAsDataTable, FetchDataSet and the generic operations
' go through mSysArgs.DalvaVanProvider; other clients run the SQL here inside mDbTransaction.
' FilterArguments collects the column/operator/value conditions that the open, exists, count, list
' and delete helpers pass on. Updates depend on OldId and ConcurTimeStamp from the last open,
' RecordData set or save, and deletes cascade to ServiceInvoiceTemplateLineProduct rows.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds a single record in mDataRow, whose columns and defaults come from
''' mDataTableInit. Setting a property only changes that in-memory row; nothing reaches the database
''' until SaveRecord runs.
''' </summary>
<DataContract()> _
Public Class ServiceInvoiceTemplateLine
    Inherits BaseBusinessClass

    ' override these fields to define the table name an field name 
    Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceTemplateId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which appears in the delete, open and
    ''' child-count messages built further down.
    ''' </summary>
    Public Const ClassNameToText As String = "Service Invoice Template Line"
    ''' <summary>
    ''' Used as the table key for every filter parameter and inside LIST_SQL. The insert, update,
    ''' list and combo SQL spell the table name out literally, so renaming the table means changing
    ''' those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceTemplateLine]"
    ''' <summary>
    ''' Cached related objects, created and re-pointed on demand by the ServiceInvoiceTemplate,
    ''' ChargeMethod and ServiceInvoiceServiceType properties so repeated reads do not reopen the
    ''' same record.
    ''' </summary>
    Private _serviceInvoiceTemplate As BusinessObjects.ServiceInvoiceTemplate
    Private _chargeMethod As BusinessObjects.ChargeMethod
    Private _serviceInvoiceServiceType As BusinessObjects.ServiceInvoiceServiceType
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message that ValidateRecordUsingDatabase attaches to the ConcurTimeStamp field when the
    ''' stored timestamp no longer matches the one held in mDataRow.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Filter Property Name Conversion "
    ''' <summary>
    ''' Two-column list query (key plus template id shown as [Service Invoice Template]).
    ''' ListAsDataTable and ListByAllProductSelection both use it, with a WHERE clause placed
    ''' between it and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & _
                                              "ServiceInvoiceTemplateLineId, " & _
                                              "ServiceInvoiceTemplateId As [Service Invoice Template] " & _
                                              "FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceTemplateId"

#Region " CreateInstanceOfFilterArguments "
    ''' <summary>
    ''' Lets base-class code obtain a filter object of this class's own FilterArguments type, so the
    ''' default DeletedDate parameter added in its constructor is present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region " FilterArguments "
    ' This must be implemented in every business layer.
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Id "
        ''' <summary>
        ''' Each filter property follows one pattern: the setter records a condition on (TABLE_NAME,
        ''' column) with the given operator, "=" by default, and the getter reads the stored value
        ''' back. For example, Id("&gt;") = 10 adds a ServiceInvoiceTemplateLineId &gt; 10 condition
        ''' as an Int32 parameter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceTemplateLineId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateLineId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
#End Region

#Region " ServiceInvoiceTemplateId "
        ''' <summary>
        ''' Keyed on DISPLAY_FIELDNAME, which holds the column name ServiceInvoiceTemplateId. The
        ''' delete and list helpers below use it to pick out all lines of one template.
        ''' </summary>
        Public Property ServiceInvoiceTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ChargeRate "
        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CostRate "
        Public Property CostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "CostRate")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "CostRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ChargeMethodId "
        Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ChargeMethodId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ChargeMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GstApplicable "
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GstApplicable")
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
#End Region

#Region " DeletedDate "
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on DeletedDate through the base SetDateRange rather than a
        ''' single operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
#End Region

#Region " CreatedDateTime "
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
#End Region

#Region " ConcurTimeStamp "
        ''' <summary>
        ''' Filters on the row-version bytes. IsTimeStampCurrent pairs this with Id so the match
        ''' succeeds only while the stored timestamp is unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ServiceInvoiceServiceTypeId "
        Public Property ServiceInvoiceServiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceServiceTypeId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SelectedProductsOnly "
        Public Property SelectedProductsOnly(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "SelectedProductsOnly")
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "SelectedProductsOnly", DbType.Boolean, value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate condition from the base
        ''' class. Callers that must also reach soft-deleted rows call ClearFilterParameters first,
        ''' as GetDeleteFilterArguments does when EnforceDelete is set.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region 'End of FilterArguments

    ''' <summary>
    ''' Column-name constants for callers. Id and ServiceInvoiceTemplateLineId both name the
    ''' primary-key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ServiceInvoiceTemplateLineId"
        Public Const ServiceInvoiceTemplateLineId As String = "ServiceInvoiceTemplateLineId"
        Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const CostRate As String = "CostRate"
        Public Const ChargeMethodId As String = "ChargeMethodId"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ServiceInvoiceServiceTypeId As String = "ServiceInvoiceServiceTypeId"
        Public Const SelectedProductsOnly As String = "SelectedProductsOnly"
        ''' <summary>
        ''' Same column list and order as GetOpenRecordSelect and the SELECTs in
        ''' ServiceInvoiceTemplateLines and ListAsServiceInvoiceTemplateLines. Keep all four in step
        ''' when adding a column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceTemplateLineId, ServiceInvoiceTemplateId, ChargeRate, CostRate, ChargeMethodId, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceServiceTypeId, SelectedProductsOnly FROM [dbo].[ServiceInvoiceTemplateLine]"
        ''' <summary>
        ''' Returns all eleven column names in the order the table is declared in mDataTableInit.
        ''' GetFieldNames and InitDataRow use this list, so a new column must be added here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
            "ServiceInvoiceTemplateLineId",
            "ServiceInvoiceTemplateId",
            ChargeRate,
            CostRate,
            ChargeMethodId,
            GstApplicable,
            DeletedDate,
            CreatedDateTime,
            ConcurTimeStamp,
            ServiceInvoiceServiceTypeId,
            SelectedProductsOnly
        }
        End Function
    End Class

    ''' <summary>
    ''' Converts a property name used in a filter expression into its database column. The key
    ''' property is matched by the name "ID" and maps to ServiceInvoiceTemplateLineId; the other ten
    ''' columns map to themselves.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim PropertyName = m.Name
        Select Case PropertyName
            Case "ID"
                Return "ServiceInvoiceTemplateLineId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ChargeRate"
                Return "ChargeRate"
            Case "CostRate"
                Return "CostRate"
            Case "ChargeMethodId"
                Return "ChargeMethodId"
            Case "GstApplicable"
                Return "GstApplicable"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ServiceInvoiceServiceTypeId"
                Return "ServiceInvoiceServiceTypeId"
            Case "SelectedProductsOnly"
                Return "SelectedProductsOnly"
            Case Else
                ' Navigation properties such as ServiceInvoiceTemplate or ChargeMethod land here
                ' and throw, because they have no column of their own.
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region ' Filter Property Name Conversion

#Region " GenericUIEnabled "
    ''' <summary>
    ''' Returning False keeps this class out of the generic UI that the base class can provide.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " ToString "
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

#Region " UniqueDescription "
    ''' <summary>
    ''' Used by ToString and in list or delete-confirmation text. The result is only the template id
    ''' as text, so a line whose ServiceInvoiceTemplateId is 42 reads "42" and lines of the same
    ''' template cannot be told apart.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sValue As StringBuilder

            ' should be fields that would be displayed on a drop down list box.
            ' or confirmation delete message is to make more sense.

            sValue = New StringBuilder
            If sValue.Length > 0 Then
                sValue.Append(", ")
            End If
            sValue.Append(ServiceInvoiceTemplateId.ToString)


            Return sValue.ToString
        End Get
    End Property
#End Region

#Region " FindMember "
    ''' <summary>
    ''' FindMember and DisplayMember both point lists at the ServiceInvoiceTemplateId column, while
    ''' ValueMember and PrimaryKeyFieldName point at the line's own key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " PrimaryKeyFieldName "
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ServiceInvoiceTemplateLineId"
        End Get
    End Property
#End Region

#Region " ValueMember "
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ServiceInvoiceTemplateLineId"
        End Get
    End Property
#End Region

#Region " DisplayMember "
    ' this has been added for when called from Lists
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " TableName "
    ' this has been added for when called from Lists
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " etc "
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " Field Properties "

#Region " ID "
    ''' <summary>
    ''' Returns 0 when the key column is DBNull, so callers can test for an unsaved or cleared
    ''' record with ID = 0. Otherwise it returns the boxed Int32 stored in the row.
    ''' </summary>
    Public Overloads Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ServiceInvoiceTemplateLineId")) Then
                Return 0
            Else
                Return mDataRow("ServiceInvoiceTemplateLineId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ServiceInvoiceTemplateLineId") = DBNull.Value
                Return
            End If
            mDataRow("ServiceInvoiceTemplateLineId") = Value
        End Set
    End Property
#End Region

#Region " ServiceInvoiceTemplateId "
    ''' <summary>
    ''' CInt will throw if this column ever holds DBNull; rows built by AddNew start it at -1, which
    ''' ValidateRecord rejects as "not specified".
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), DisplayName("Service Invoice Template"), Required(ErrorMessage:="Service Invoice Template is required"), UIHint("DDLServiceInvoiceTemplates"), RadListFilter(True, 0)> _
    Public Property ServiceInvoiceTemplateId() As Integer
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
#End Region

#Region " ServiceInvoiceTemplate "
    ''' <summary>
    ''' Lazily creates one ServiceInvoiceTemplate sharing this object's mSysArgs and transaction,
    ''' then keeps it pointing at whatever ServiceInvoiceTemplateId currently holds. A new cached
    ''' object starts as a blank AddNew record.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplate() As BusinessObjects.ServiceInvoiceTemplate
        Get
            If _serviceInvoiceTemplate Is Nothing Then
                _serviceInvoiceTemplate = New BusinessObjects.ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
                _serviceInvoiceTemplate.AddNew()
            End If
            With _serviceInvoiceTemplate

                ' Reopens only when the cached record's ID differs from the foreign key. For
                ' example, changing ServiceInvoiceTemplateId from 5 to 7 causes OpenRecord(7) on
                ' the next read, while reading twice with 7 opens once. A key of -1 gives a blank
                ' new template instead of a lookup.
                If CInt(.ID) <> ServiceInvoiceTemplateId Then
                    If ServiceInvoiceTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(ServiceInvoiceTemplateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _serviceInvoiceTemplate = Nothing
                            ' The With block keeps its own reference, so .ClassNameAsWords still
                            ' works after the field has been cleared. Clearing it means the next
                            ' read starts again from a fresh object instead of reusing a
                            ' half-opened one.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _serviceInvoiceTemplate
        End Get
    End Property
#End Region

#Region " ChargeRate "
    ''' <summary>
    ''' Decimal read straight from the row; AddNew rows start at 0. CDec throws if the column is
    ''' DBNull.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ChargeRate"), DisplayName("Charge Rate"), StringLength(12)> _
    Public Property ChargeRate() As Decimal
        Get
            Return CDec(mDataRow("ChargeRate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ChargeRate") = Value
        End Set
    End Property
#End Region

#Region " CostRate "
    <RadPropertyKey(TABLE_NAME, "CostRate"), DisplayName("Cost Rate"), StringLength(12)> _
    Public Property CostRate() As Decimal
        Get
            Return CDec(mDataRow("CostRate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("CostRate") = Value
        End Set
    End Property
#End Region

#Region " ChargeMethodId "
    ''' <summary>
    ''' Same -1 default and "not specified" rule as ServiceInvoiceTemplateId. ValidateRecord also
    ''' compares this value to ChargeMethod.ChargeMethodIndex.PerPalletSpace.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ChargeMethodId"), DisplayName("Charge Method"), Required(ErrorMessage:="Charge Method is required"), UIHint("DDLChargeMethods"), RadListFilter(True, 0)> _
    Public Property ChargeMethodId() As Integer
        Get
            Return CInt(mDataRow("ChargeMethodId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ChargeMethodId") = Value
        End Set
    End Property
#End Region

#Region " ChargeMethod "
    ''' <summary>
    ''' Same lazy open-and-track pattern as ServiceInvoiceTemplate: -1 yields a blank new
    ''' ChargeMethod, any other changed id triggers OpenRecord, and a failed open clears the cache
    ''' and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property ChargeMethod() As BusinessObjects.ChargeMethod
        Get
            If _chargeMethod Is Nothing Then
                _chargeMethod = New BusinessObjects.ChargeMethod(mSysArgs, mDbTransaction)
                _chargeMethod.AddNew()
            End If
            With _chargeMethod

                If CInt(.ID) <> ChargeMethodId Then
                    If ChargeMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(ChargeMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _chargeMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _chargeMethod
        End Get
    End Property
#End Region

#Region " GstApplicable "
    ''' <summary>
    ''' Stored as a Boolean column defaulting to False. It is written to the database by both the
    ''' insert and the update parameters.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "GstApplicable"), DisplayName("Gst Applicable"), UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            Return CBool(mDataRow("GstApplicable"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GstApplicable") = Value
        End Set
    End Property
#End Region

#Region " DeletedDate "
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The column always has a value (its default is Constants.EmptyDateValue), so CDate
            ' does not meet DBNull on rows built by AddNew.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' IMPORTANT to do this any time o DeletedDate value is change
            ' We want this to all be set inside the object, so the Application Code does not need to know about it
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' The setter keeps RecordIsDeleted in step with the date. Any value other than
            ' EmptyDateValue, including one set for the future, marks the object as deleted;
            ' setting Nothing or EmptyDateValue clears the flag.
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
            ' IMPORTANT to do this any time o DeletedDate value is change - End
        End Set
    End Property
#End Region

#Region " CreatedDateTime "
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read-only here. Only AddNew fills it, and the insert SQL does not list this column,
            ' so the stored value comes from the database side and not from this object.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property
#End Region


#Region " ConcurTimeStamp "
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing. The value is sent as the @ConcurTimeStamp input on updates
            ' and is refreshed from the output parameter after each save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " ServiceInvoiceServiceTypeId "
    ''' <summary>
    ''' Third required foreign key, with the same -1 default and the same validation rule. FetchList
    ''' joins on it with an INNER JOIN, so a line whose service type row is missing drops out of
    ''' that list.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ServiceInvoiceServiceTypeId"), DisplayName("Service Invoice Service Type"), Required(ErrorMessage:="Service Invoice Service Type is required"), UIHint("DDLServiceInvoiceServiceTypes"), RadListFilter(True, 0)> _
    Public Property ServiceInvoiceServiceTypeId() As Integer
        Get
            Return CInt(mDataRow("ServiceInvoiceServiceTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ServiceInvoiceServiceTypeId") = Value
        End Set
    End Property
#End Region

#Region " ServiceInvoiceServiceType "
    ''' <summary>
    ''' Same lazy open-and-track pattern as the other two related-object properties, against
    ''' ServiceInvoiceServiceType.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceServiceType() As BusinessObjects.ServiceInvoiceServiceType
        Get
            If _serviceInvoiceServiceType Is Nothing Then
                _serviceInvoiceServiceType = New BusinessObjects.ServiceInvoiceServiceType(mSysArgs, mDbTransaction)
                _serviceInvoiceServiceType.AddNew()
            End If
            With _serviceInvoiceServiceType

                If CInt(.ID) <> ServiceInvoiceServiceTypeId Then
                    If ServiceInvoiceServiceTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(ServiceInvoiceServiceTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _serviceInvoiceServiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _serviceInvoiceServiceType
        End Get
    End Property
#End Region

#Region " SelectedProductsOnly "
    ''' <summary>
    ''' When False, ListByAllProductSelection treats the line as covering all products, and
    ''' UpdateProductLines then adds product links for it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "SelectedProductsOnly"), DisplayName("Selected Products Only"), UIHint("CheckBox")> _
    Public Property SelectedProductsOnly() As Boolean
        Get
            Return CBool(mDataRow("SelectedProductsOnly"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("SelectedProductsOnly") = Value
        End Set
    End Property
#End Region

    Public ReadOnly Property ServiceInvoiceTemplateLineProducts() As List(Of BusinessObjects.ServiceInvoiceTemplateLineProduct)
        Get
            Dim serviceInvoiceTemplateLineProduct = New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
            ' A query runs each time this property is read; the list is not cached.
            ' The current time is the deleted-date cutoff, so soft-deleted products are left
            ' out.
            Return serviceInvoiceTemplateLineProduct.ListAsServiceInvoiceTemplateLineProductsByServiceInvoiceTemplateLineId(ID, Date.Now)
        End Get
    End Property

#End Region ' Field Properties

#Region " AddNew()/Clone "
    ''' <summary>
    ''' Resets the object to a blank insert: it marks it new and not deleted, clears OldId, and
    ''' takes a fresh row whose column defaults come from mDataTableInit. The previous row is
    ''' dropped rather than edited.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set in memory for display only; CreateInsertDbCommand does not send it.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current field value but sets the key to 0 and marks the object new, so the next
    ''' SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row but is ignored on insert
    ''' because the parameter is output-only there.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ServiceInvoiceTemplateLineId") = 0
    End Sub
#End Region ' AddNew()/Clone()

#Region " RecordExists "
    ''' <summary>
    ''' Plain pass-through to the base check; kept as an override so the value overload below has a
    ''' typed target.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a row with the given key, after ClearFilterParameters has dropped the default
    ''' DeletedDate condition. DBNull returns False; a value that CInt cannot convert throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' returns True if any records match the value parameter 
        ' returns False if no records are found matching value paramter
        If IsDBNull(value) Then Return False
        ' create filter arguments, and add 
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)
    End Function
#End Region

#Region " InitDataRow "
    ''' <summary>
    ''' Builds a throwaway ServiceInvoiceTemplateLine only to obtain a new row carrying this table's
    ''' column defaults (-1 keys, False flags, EmptyDateValue deleted date). That row and
    ''' FieldNames.ToArray are passed to the base InitDataRow along with the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Called when records are added to grids etc.
        Dim dRow As DataRow
        dRow = New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dRow, FieldNames.ToArray)
    End Sub
#End Region

#Region " GetIdByCode "
    ''' <summary>
    ''' Typed wrapper that asks the base lookup for an Integer key matching a code value.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GetFieldNames "
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "OpenRecord"
    ''' <summary>
    ''' CInt(Nothing) is 0, so both Nothing and 0 fail here without a query. A non-numeric value
    ''' throws from CInt instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " SaveRecord() "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Picks Insert or Update from mbIsNew before either branch, so the broadcast action matches
    ''' what was attempted. Remote clients return straight after the provider call, and a provider
    ''' failure is reported as FailedAccessDenied whatever the cause.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' WCF and Console clients save through mSysArgs.DalvaVanProvider. Validation, the
        ' concurrency check and auditing below then run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedAccessDenied
                End If

                Return result
        End Select

        ' Cleared before validation so that only a timestamp mismatch in this save sets it again.
        ReOpenRequired = False

        ' validate record
        Dim errors = ValidateRecord()
        ' also validate against the database
        ValidateRecordUsingDatabase(errors)
        ' Validation covers both the field rules and the database timestamp check. Any error stops
        ' the save before a command is built and returns the whole error list.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' check for changes
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ' save record to database
        Try
            ' Builds the insert or update command by mbIsNew and adds its parameters. A zero
            ' affected-row count is read as a concurrency failure, because the update's WHERE also
            ' requires the old timestamp.
            Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' execute non query helper has a section that checks for Time Stamp,
            ' if time stamp is invalid throws a concur exception.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ' must reload record if time stamp is invalid
                ReOpenRequired = True
                ' time stamp must have changed
                Return New MethodResult(IMethodResult.MethodResultStatus.FailedRecordModifiedByAnotherUser)
            End If

            ' on successful insert of new record, set the ID
            If mbIsNew Then
                ' SCOPE_IDENTITY from the insert batch comes back in ReturnId and becomes the new
                ' key. Updates skip this line because their ReturnId only repeats @WhereId.
                mDataRow("ServiceInvoiceTemplateLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' Stores the row version returned by the SELECT in either batch, so the next update
            ' compares against the value the database now holds.
            If ("ConcurTimeStamp").Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' audit
            SaveRecordAudit(action)

            ' Marks the DataRow unchanged in ADO.NET terms after the write, audit and timestamp
            ' refresh, so later edits are tracked from this saved state.
            mDataRow.AcceptChanges()

            ' broadcast save
            If broadCastEvents Then Broadcast(action, ID)

            ' OldId is what CreateUpdateDbCommand uses as @WhereId and what IsTimeStampCurrent
            ' filters on, so it must follow ID after every successful save. mbIsNew then switches
            ' later saves to UPDATE.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Exceptions from building the command, SQL execution, audit or broadcast are wrapped
            ' into a failed result rather than rethrown. Steps that completed before the exception
            ' are not undone by this method.
            result = New MethodResult("Error Saving Service Invoice Template Line", ex)
        End Try

        Return result

    End Function

#End Region

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Remote clients hand the whole operation to the provider. Locally, the checked loop calls
    ''' RecordExists with a cleared filter and, when it reports no match, saves a fresh AddNew row
    ''' without broadcasting. The unchecked loop deletes each listed key. The first failing save or
    ''' delete is returned at once, leaving earlier work in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim result As IMethodResult
        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedAccessDenied
                End If

                Return result
        End Select

        ' create filter arguments. to simplify the code, there should only be two 
        ' join fields specified and no other fields.
        Dim clientRecordId As Integer = CInt(parentId)

        filterArgs = New FilterArguments
        With filterArgs
            ' loop through checked items, adding records as required.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim serviceInvoiceTemplateLineId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                ' The checked value is read into a local, but the filter passed to RecordExists
                ' has just been cleared and nothing from the value is put on the new row before
                ' the save.
                If Not RecordExists(filterArgs) Then
                    Me.AddNew()

                    ' save
                    result = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

            ' uncheck items
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim serviceInvoiceTemplateLineId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = serviceInvoiceTemplateLineId
                ' Each unchecked value becomes an Id filter. Only keys that still exist are
                ' deleted, so unchecking an id already gone is not an error.
                If Me.RecordExists(filterArgs) Then
                    ' EnforceDelete stays True on this object after the loop, which affects any
                    ' later DeleteRecord, DeleteChildren or GetDeleteFilterArguments call on the
                    ' same instance.
                    Me.EnforceDelete = True
                    result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

#Region " HasChanges "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region " SaveRecordDbCommandCreate "
    ''' <summary>
    ''' The command type follows mbIsNew, while parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, which keeps the INSERT paired with an output-only timestamp and the
    ''' UPDATE with an input/output one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

#End Region

#Region " CreateInsertDbCommand "
    ''' <summary>
    ''' Lists every writable column except the identity key, CreatedDateTime and ConcurTimeStamp,
    ''' which the database supplies. Parameter names must match those added in
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[ServiceInvoiceTemplateLine](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", ChargeRate")
        sql.Append(", CostRate")
        sql.Append(", ChargeMethodId")
        sql.Append(", GstApplicable")
        sql.Append(", DeletedDate")
        sql.Append(", ServiceInvoiceServiceTypeId")
        sql.Append(", SelectedProductsOnly")
        sql.Append(") VALUES(")
        sql.Append(" @ServiceInvoiceTemplateId")
        sql.Append(", @ChargeRate")
        sql.Append(", @CostRate")
        sql.Append(", @ChargeMethodId")
        sql.Append(", @GstApplicable")
        sql.Append(", @DeletedDate")
        sql.Append(", @ServiceInvoiceServiceTypeId")
        sql.Append(", @SelectedProductsOnly")
        ' The trailing SELECT in the same batch reads back the new identity and its row version
        ' into the output parameters. SaveRecord copies both into mDataRow.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateLine] WHERE ServiceInvoiceTemplateLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
#End Region

#Region " CreateUpdateDbCommand "
    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE targets OldId rather than
    ''' the current ID, so changing ID in memory does not redirect which row is updated.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sql As StringBuilder = New StringBuilder
        sql.Append("UPDATE [dbo].[ServiceInvoiceTemplateLine] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE ServiceInvoiceTemplateLineId = @WhereId")
        ' Optimistic concurrency: if another save changed the row version, no row matches and
        ' ExecuteNonQuery returns 0, which SaveRecord reports as
        ' FailedRecordModifiedByAnotherUser.
        sql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateLine] WHERE ServiceInvoiceTemplateLineId=@WhereId")

        Dim command = myDb.GetSqlStringCommand(sql.ToString)
        ' OldId is 0 for a record that was never opened, saved or set through RecordData, in which
        ' case the update matches no row.
        myDb.AddInParameter(command, "WhereId", System.Data.DbType.Int32, OldId)

        Return command

    End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "
    ''' <summary>
    ''' Adds the eight column values shared by INSERT and UPDATE, then the timestamp and ReturnId
    ''' parameters. The SET list from SaveRecordUpdateSQLGet is expected to use these same names.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Add Parameters to the Command
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTemplateId", System.Data.DbType.Int32, Me.ServiceInvoiceTemplateId)
        myDb.AddInParameter(myDbCommand, "ChargeRate", System.Data.DbType.Decimal, Me.ChargeRate)
        myDb.AddInParameter(myDbCommand, "CostRate", System.Data.DbType.Decimal, Me.CostRate)
        myDb.AddInParameter(myDbCommand, "ChargeMethodId", System.Data.DbType.Int32, Me.ChargeMethodId)
        myDb.AddInParameter(myDbCommand, "GstApplicable", System.Data.DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceServiceTypeId", System.Data.DbType.Int32, Me.ServiceInvoiceServiceTypeId)
        myDb.AddInParameter(myDbCommand, "SelectedProductsOnly", System.Data.DbType.Boolean, Me.SelectedProductsOnly)

        ' need to check for ConcurTimeStamp due to the database Schema Key Property.
        Dim selectParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert there is no prior version, so @ConcurTimeStamp is output only. On update it
        ' carries the held version into the WHERE and then receives the new one from the trailing
        ' SELECT. Size 14 is the declared binary length.
        If bIsInsert Then
            selectParam.Direction = System.Data.ParameterDirection.Output
        Else
            selectParam.Direction = System.Data.ParameterDirection.InputOutput
            selectParam.Value = ConcurTimeStamp
        End If
        ' Filled by SCOPE_IDENTITY on insert or by @WhereId on update. SaveRecord reads it only
        ' for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord() "
    ''' <summary>
    ''' Collects every failed rule rather than stopping at the first, so a caller sees all missing
    ''' fields at once. The returned list is empty when the record is valid.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        ' For an Integer, comparing with Nothing is comparing with 0. Both 0 and the -1 default
        ' therefore count as unspecified: a template id of -1 or 0 fails, while 3 passes.
        If Me.ServiceInvoiceTemplateId = Nothing OrElse Me.ServiceInvoiceTemplateId = -1 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Service Invoice Template must be specified."))
        End If

        If Me.ChargeMethodId = Nothing OrElse Me.ChargeMethodId = -1 Then
            result.Add(New ValidateRecordResult("ChargeMethodId", "Charge Method must be specified."))
        End If

        If Me.ServiceInvoiceServiceTypeId = Nothing OrElse Me.ServiceInvoiceServiceTypeId = -1 Then
            result.Add(New ValidateRecordResult("ServiceInvoiceServiceTypeId", "Service Invoice Service Type must be specified."))
        End If

        ' Reading ServiceInvoiceTemplate opens the parent record, so this rule needs a database
        ' round trip and throws ApplicationException if the template cannot be opened. It adds a
        ' second ChargeMethodId error when a per-pallet-space method is used on a daily-charge
        ' template.
        If Me.ServiceInvoiceTemplate.ServiceInvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice AndAlso Me.ChargeMethodId = BusinessObjects.ChargeMethod.ChargeMethodIndex.PerPalletSpace Then
            result.Add(New ValidateRecordResult("ChargeMethodId", "Charge Method cannot be Per Pallet Space on a Daily Invoice."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of returning a new one, so SaveRecord sees field and
    ''' database errors together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' adds errors to the list that would otherwise cause SQL to generate an error and fail the Save action.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region " IsTimeStampCurrent() "
    ''' <summary>
    ''' Builds a filter on OldId plus the held timestamp and lets the base check whether such a row
    ''' still exists. The earlier check on a literal string length is always false, so the query
    ''' always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord(value, broadCastEvents) "
    ''' <summary>
    ''' Remote clients delegate to the provider with the current EnforceDelete flag. Locally the
    ''' order is: open the record, check delete rules, delete children, delete the row, then audit
    ''' and broadcast. A failed child delete returns before the parent row is touched.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' Equals compares the boxed type as well as the number, so Integer 0 is caught here while
        ' a Long 0 or the string "0" goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceTemplateLineId has not been specified.")
        End If

        ' WCF and Console clients hand the work to mSysArgs.DalvaVanProvider and return. The
        ' code below runs only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedAccessDenied
                End If
                Return result
        End Select

        Try
            result = OpenRecord(value)
            ' When the open succeeds, the stored DeletedDate is earlier than the server date and
            ' EnforceDelete is False, the call reports success without changing anything.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            ' check if record can be deleted
            result = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with ignoreWarnings True, so the warning about linked
            ' products never blocks this delete; those products are removed by DeleteChildren
            ' next. Only errors from DeleteRecordOK stop the delete.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' Delete Children.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            ' A child failure returns its result unchanged, so the caller sees the product class's
            ' message.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' A new FilterArguments again starts with the default DeletedDate condition until
            ' ClearFilterParameters runs; here it is cleared and replaced by the single Id
            ' condition.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            ' The base CreateDeleteDbCommand builds the delete from the Id filter. The
            ' affected-row count is not checked, so deleting a row that vanished meanwhile still
            ' counts as success.
            Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Sets the in-memory flag only; the loaded row and its DeletedDate are left as they
            ' were after OpenRecord.
            RecordIsDeleted = True

            ' audit
            DeleteRecordAudit()

            ' broadcast deleted
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict. It gets a friendlier foreign-key
            ' message from CoreApplication, and every other exception gets the generic message.
            If TypeOf (ex) Is SqlClient.SqlException Then
                If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Service Invoice Template Line' Record: " & ex.Message, ex)
        End Try

    End Function
#End Region

#Region " DeleteRecordOK() "
    ''' <summary>
    ''' Remote clients delegate, with the messages filled by the provider. Locally only one rule
    ''' applies: linked, non-deleted ServiceInvoiceTemplateLineProduct rows add a warning, never an
    ''' error. With ignoreWarnings the result is Successful even when links exist.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return result
        End Select

        Dim localErrorMessage = ClassNameAsWords
        ' Add any Class Names for Tables where DeleteCode = Restrict

        Dim serviceInvoiceTemplateLineProduct = New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
        ' Date.Now is passed as the cutoff, so only links not yet soft-deleted are counted. For
        ' example, 3 live links produce the warning that the line "is currently assigned to 3 ...
        ' record(s)".
        Dim count As Integer = serviceInvoiceTemplateLineProduct.RecordCountByServiceInvoiceTemplateLineId(value, Date.Now)
        If count > 0 Then
            result.WarningMessage &= localErrorMessage & " is currently assigned to " & count & " " & serviceInvoiceTemplateLineProduct.ClassNameAsWords & " record(s)." & vbCrLf
        End If

        ' return result
        If Len(result.ErrorMessage) > 0 Then
            ' No code here sets ErrorMessage, so this exit only fires if a restrict-type check is
            ' added above.
            Return result
        End If

        ' does the calling code wish to ignore warning messages?
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ' Returns the still-Failed result carrying the warning, so the caller can show it and
        ' retry with ignoreWarnings set.
        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Function

#End Region

#Region " DeleteRecordsByIds() "
    ''' <summary>
    ''' Passes a fresh instance created with mSysArgs but without mDbTransaction to the base helper.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ServiceInvoiceTemplateLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region "DeleteAllRecords"
    ''' <summary>
    ''' Uses a fresh FilterArguments, so the only condition is the default DeletedDate one added by
    ''' its constructor; no key or foreign-key condition narrows the delete.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " DeleteChildren() "
    ''' <summary>
    ''' Cascades to product links, passing on this object's EnforceDelete so a forced parent delete
    ''' also forces the child deletes. Any exception becomes a failed result rather than escaping.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' Please check each class that has Childre with the DeleteCode = Cascade!
            Dim result As IMethodResult
            Dim serviceInvoiceTemplateLineProductBO = New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
            serviceInvoiceTemplateLineProductBO.EnforceDelete = EnforceDelete
            result = serviceInvoiceTemplateLineProductBO.DeleteRecordsByServiceInvoiceTemplateLineId(value, broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Template Line", ex)
        End Try
    End Function
#End Region


#Region " GetDeleteFilterArguments"
    ''' <summary>
    ''' Without EnforceDelete the default DeletedDate condition stays, keeping the bulk deletes to
    ''' rows matching it. With EnforceDelete the filter is cleared first, so the caller's
    ''' foreign-key condition alone decides which rows go.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' create filter arguments. ensure filterArgs.ClearFilterParameters() added by default.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
#End Region

#Region " DeleteRecordsByServiceInvoiceTemplateId() "

    ''' <summary>
    ''' Used when a parent template is deleted. The template id is added on top of whatever
    ''' GetDeleteFilterArguments left in place, and the base delete does the work.
    ''' </summary>
    Public Function DeleteRecordsByServiceInvoiceTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " DeleteRecordsByChargeMethodId() "

    ''' <summary>
    ''' Same pattern keyed on ChargeMethodId, for deleting lines that belong to one charge method.
    ''' </summary>
    Public Function DeleteRecordsByChargeMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ChargeMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " DeleteRecordsByServiceInvoiceServiceTypeId() "

    ''' <summary>
    ''' Same pattern keyed on ServiceInvoiceServiceTypeId.
    ''' </summary>
    Public Function DeleteRecordsByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " ReActivateRecord() "
    ''' <summary>
    ''' Works on a separate instance so this object's own row is not replaced. If the open or the
    ''' save fails, an ApplicationException with the result's message is thrown and the children are
    ''' left alone.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        ' Open Record and get the DeletedDate
        Dim bo = New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
        Dim result = bo.OpenRecord(value)
        ' The child cutoff is taken from the stored DeletedDate before it is cleared. Children
        ' deleted in the same cascade carry about the same time, so one minute earlier catches
        ' them: a line deleted at 10:30 reactivates products whose DeletedDate is 10:29 or later.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ' The children records that match exactly the DeletedDate we will also re-activate
        Dim childRecordDeletedDate = bo.DeletedDate.AddMinutes(-1)

        ' Set the DeletedDate to none deleted
        bo.DeletedDate = Constants.EmptyDateValue
        ' Save Record
        result = bo.SaveRecord()
        ' Children are reactivated only after the parent save has succeeded.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ' Call ReActivateChildRecords() to re-activate record's children.
        ReActivateChildRecords(value, childRecordDeletedDate)

    End Sub

#End Region

#Region " ReActivateChildRecords() "
    ''' <summary>
    ''' Reactivates each product link returned for this line with the given cutoff, one
    ''' ReActivateRecord call per link. An exception from any child stops the loop, leaving the
    ''' remaining children deleted.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Get list of any deleted children that match the DeletedDate of the parent
        Dim clsServiceInvoiceTemplateLineProduct As New BusinessObjects.ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
        Dim results = clsServiceInvoiceTemplateLineProduct.ListAsServiceInvoiceTemplateLineProductsByServiceInvoiceTemplateLineId(CInt(value), originalDeletedDate)
        For Each bo In results
            bo.ReActivateRecord(bo.ID)
        Next
    End Sub
#End Region

#Region " ServiceInvoiceTemplateLines() "
    ''' <summary>
    ''' Starts from a fresh FilterArguments, so the result carries the default DeletedDate condition
    ''' and no other.
    ''' </summary>
    Public Function ServiceInvoiceTemplateLines() As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Return ServiceInvoiceTemplateLines(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one query with the full column list and opens a separate business object per row
    ''' through OpenRecordByDataRow, so each item can be edited and saved alone.
    ''' </summary>
    Private Function ServiceInvoiceTemplateLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)

        Dim a_oList As New List(Of ServiceInvoiceTemplateLine)
        Dim datTable As DataTable
        Dim sSql As String = "SELECT  ServiceInvoiceTemplateLineId, ServiceInvoiceTemplateId, ChargeRate, CostRate, ChargeMethodId, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceServiceTypeId, SelectedProductsOnly FROM [dbo].[ServiceInvoiceTemplateLine]"
        Dim sWhere As String = String.Empty

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim bo As New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            a_oList.Add(bo)
        Next

        ' The list is already fully loaded; AsQueryable over the array means later LINQ operators
        ' run in memory, not as SQL.
        Return a_oList.ToArray.AsQueryable
    End Function
#End Region

#Region " ListAsDataTable "
    ''' <summary>
    ''' Same default-filter behaviour as ServiceInvoiceTemplateLines().
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the two-column LIST_SQL shape ordered by template id, with the WHERE built from the
    ''' filter's conditions by Data.CreateWhereFromArrayList.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'last select the cases which are different for this object type
        Select Case filterArgs.OptionalStringArgument
            ' Only the empty OptionalStringArgument is supported. Any other value throws
            ' SystemException, but only after WCF and Console clients have already returned
            ' above.
            Case ""
                'cases list all Service Invoice Template Line
                listSql = LIST_SQL
                listSqlOrderBy = LIST_SQL_ORDER_BY
                listSqlGroupBy = ""

            Case Else
                'objects other types
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Now using the string values retrieved above, create an SQL WHERE statement derived from the 
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sqlWhere, listSqlOrderBy, listSqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function
#End Region

#Region " FetchListForComboControl "
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this has no branch for WCF or Console clients and always builds SQL
    ''' locally. Only the empty OptionalStringArgument is supported; any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SELECT_SQL As String
        Dim FROM_SQL As String
        Dim ORDER_BY_SQL As String

        'last select the cases which are different for this object type
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'cases list all ServiceInvoiceTemplateLine 
                FROM_SQL = ""
                ORDER_BY_SQL = ""

                ' Returns each line's key as [ID] with its template's description as the text. The
                ' LEFT OUTER JOIN keeps lines whose template row is missing, showing them with a
                ' NULL description.
                SELECT_SQL = "SELECT " &
                            " [dbo].[ServiceInvoiceTemplateLine].ServiceInvoiceTemplateLineId As [ID], " &
                            "[dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Service Invoice Template] " &
                            "FROM [dbo].[ServiceInvoiceTemplateLine] " &
                            " LEFT OUTER JOIN [dbo].[ServiceInvoiceTemplate] ON [dbo].[ServiceInvoiceTemplateLine].ServiceInvoiceTemplateId = [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId"

                ORDER_BY_SQL = " ORDER BY dbo.ServiceInvoiceTemplate.ServiceInvoiceTemplateDescription ASC"

            Case Else
                'objects other types
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Now using the string values retrieved above, create an SQL WHERE statement derived from the 
        ' settings of the filter arguments, grab the fields from _aFilterParameters.
        Dim sql_where As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload assembles the final statement from the select text, WHERE, ORDER BY
        ' and FROM parts.
        Return FetchListForComboControl(filterArgs, SELECT_SQL, sql_where, ORDER_BY_SQL, FROM_SQL)

    End Function

    '   This is being called from the parent in the SaveChanges Function to check for uniqueness 
    '   Must pass in a valid row with the correct values. 
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' get a string array of the lookup fields which must be unique.
        Dim uniqueFields(-1) As String

        ' Starts from an empty array and lets the base GetMappedFieldNames decide which columns
        ' must be unique. Data.IsRecordUniqueInDataTable then compares the given row against the
        ' table on those columns.
        uniqueFields = GetMappedFieldNames(uniqueFields)

        ' determin if returned rows match array
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

#End Region

#Region " FetchList "
    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the order to the two-argument overload and the base
    ''' FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderByClause As String = String.Empty
        Return FetchList(filterArgs, orderByClause)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced by a new FilterArguments, which brings the default
        ' DeletedDate condition with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim SELECT_SQL As String
        Dim FROM_SQL As String

        'last select the cases which are different for this object type to the main product class
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SELECT_SQL = "SELECT " & _
                            "[dbo].[ServiceInvoiceTemplateLine].ServiceInvoiceTemplateLineId AS [ID], " & _
                            "[dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId, " & _
                            "[dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Service Invoice Template], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].ChargeRate AS [Charge Rate], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].CostRate AS [Cost Rate], " & _
                            "[dbo].[ChargeMethod].ChargeMethodID, " & _
                            "[dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].GstApplicable AS [Gst Applicable], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].DeletedDate AS [Deleted Date], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].ConcurTimeStamp AS [Concur Time Stamp], " & _
                            "[dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId, " & _
                            "[dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Type], " & _
                            "[dbo].[ServiceInvoiceTemplateLine].SelectedProductsOnly AS [Selected Products Only] " & _
                            "FROM [dbo].[ServiceInvoiceTemplateLine] " & _
                            " INNER JOIN dbo.[ServiceInvoiceTemplate] ON [dbo].[ServiceInvoiceTemplateLine].[ServiceInvoiceTemplateId] = dbo.[ServiceInvoiceTemplate].[ServiceInvoiceTemplateId]" & _
                            " INNER JOIN dbo.[ChargeMethod] ON [dbo].[ServiceInvoiceTemplateLine].[ChargeMethodId] = dbo.[ChargeMethod].[ChargeMethodID]" & _
                            " INNER JOIN dbo.[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceTemplateLine].[ServiceInvoiceServiceTypeId] = dbo.[ServiceInvoiceServiceType].[ServiceInvoiceServiceTypeId]"

                FROM_SQL = ""

                ' The query that is passed on adds a "code - description" [Service Type] column
                ' and a Products column. The CASE maps the joined view's SelectedProductsOnly 0 to
                ' 'All Products' and 1 to 'Selected Products'; where the LEFT JOIN finds no view
                ' row the value is NULL and becomes 'N/A'. The three INNER JOINs drop lines whose
                ' template, charge method or service type row is missing.
                SELECT_SQL = "SELECT " &
                        "dbo.ServiceInvoiceTemplateLine.ServiceInvoiceTemplateLineId AS ID, " &
                        "dbo.ServiceInvoiceTemplate.ServiceInvoiceTemplateId, " &
                        "dbo.ServiceInvoiceTemplate.ServiceInvoiceTemplateDescription AS [Service Invoice Template], " &
                        "dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeCode + ' - ' + dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeDescription AS [Service Type], " &
                        "dbo.ServiceInvoiceTemplateLine.ChargeRate AS [Charge Rate], " &
                        "dbo.ServiceInvoiceTemplateLine.CostRate AS [Cost Rate], " &
                        "dbo.ChargeMethod.ChargeMethodID, " &
                        "dbo.ChargeMethod.ChargeMethodDescription AS [Charge Method], " &
                        "dbo.ServiceInvoiceTemplateLine.GstApplicable AS [Gst Applicable], " &
                        "dbo.ServiceInvoiceTemplateLine.DeletedDate AS [Deleted Date], " &
                        "dbo.ServiceInvoiceTemplateLine.ConcurTimeStamp AS [Concur Time Stamp], " &
                        "dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeId, " &
                        "CASE dbo.[vw" & ChrW(31) & "_TemplateLineChargeMethod].SelectedProductsOnly WHEN 0 THEN 'All Products' WHEN 1 THEN 'Selected Products' ELSE 'N/A' END AS Products " &
                        "FROM dbo.ServiceInvoiceTemplateLine" &
                        " INNER JOIN dbo.ServiceInvoiceTemplate ON dbo.ServiceInvoiceTemplateLine.ServiceInvoiceTemplateId = dbo.ServiceInvoiceTemplate.ServiceInvoiceTemplateId" &
                        " INNER JOIN dbo.ChargeMethod ON dbo.ServiceInvoiceTemplateLine.ChargeMethodId = dbo.ChargeMethod.ChargeMethodID" &
                        " INNER JOIN dbo.ServiceInvoiceServiceType ON dbo.ServiceInvoiceTemplateLine.ServiceInvoiceServiceTypeId = dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeId" &
                        " LEFT OUTER JOIN dbo.[vw" & ChrW(31) & "_TemplateLineChargeMethod] ON dbo.ServiceInvoiceTemplateLine.ServiceInvoiceTemplateLineId = dbo.[vw" & ChrW(31) & "_TemplateLineChargeMethod].ServiceInvoiceTemplateLineId AND dbo.ChargeMethod.ChargeMethodID = dbo.[vw" & ChrW(31) & "_TemplateLineChargeMethod].ChargeMethodID"

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Now using the string values retrieved above, create an SQL WHERE statement derived from the 
        ' settings of the filter arguments, grab the fields from _aFilterParameters.
        Dim sql_where As String = Data.CreateWhereFromArrayList(filterArgs)


        ' The caller's orderBySql is passed through unchanged, so an empty string leaves the order
        ' to the base FetchList.
        Return FetchList(filterArgs, SELECT_SQL, sql_where, orderBySql, FROM_SQL)
    End Function
#End Region

#Region " FetchDataSet "
    ''' <summary>
    ''' No named datasets are defined. Local callers always get a SystemException naming the fetch
    ''' name and class, while remote clients still reach the provider first.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName

            ' Add in any Case Statements for any Special name DataSets that are required.

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function
#End Region

#Region " PerformGenericOperation "
    ''' <summary>
    ''' No local operations are defined, so for non-remote clients every method name returns False
    ''' with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' if no cases are present return no matching case 
        Select Case methodName
            ' Add in any PerformGeneric Cases that are required.

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select


    End Function

    ''' <summary>
    ''' DataSet overload of the same: remote clients go to the provider, and every local call
    ''' returns False with an explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.Console
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName

            ' Add in any Case Statements for any Special name DataSets that are required.

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False

        End Select

    End Function
#End Region

#Region " ListAs[ClassName]s etc "
    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments and no default DeletedDate condition
    ''' come from this call.
    ''' </summary>
    Public Function ListAsServiceInvoiceTemplateLines() As List(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Return ListAsServiceInvoiceTemplateLines(Nothing)
    End Function

    ''' <summary>
    ''' Same row-by-row loading as ServiceInvoiceTemplateLines, but returns the List itself instead
    ''' of a queryable array.
    ''' </summary>
    Private Function ListAsServiceInvoiceTemplateLines(ByVal filterArgs As IFilterArguments) As List(Of BusinessObjects.ServiceInvoiceTemplateLine)

        Dim a_oList As New List(Of ServiceInvoiceTemplateLine)
        Dim datTable As DataTable
        Dim sSql As String = "SELECT  ServiceInvoiceTemplateLineId, ServiceInvoiceTemplateId, ChargeRate, CostRate, ChargeMethodId, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceServiceTypeId, SelectedProductsOnly FROM [dbo].[ServiceInvoiceTemplateLine]"
        Dim sWhere As String = String.Empty

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim bo As New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            a_oList.Add(bo)
        Next

        Return a_oList
    End Function
#End Region

#Region " ServiceInvoiceTemplateLinesByServiceInvoiceTemplateId () "

    ''' <summary>
    ''' The deletedDate argument is a cutoff with "&gt;=": passing Date.Now keeps only lines not yet
    ''' soft-deleted, while an earlier date also includes lines deleted since then. The four
    ''' ByServiceInvoiceTemplateId methods build the same filter and differ only in result shape.
    ''' </summary>
    Public Function ServiceInvoiceTemplateLinesByServiceInvoiceTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return ServiceInvoiceTemplateLines(filterArgs)
    End Function


    ''' <summary>
    ''' Goes through ListAsDataTable, so it inherits that method's remote-client branch and the
    ''' two-column LIST_SQL shape.
    ''' </summary>
    Public Function ListAsDataTableByServiceInvoiceTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsServiceInvoiceTemplateLinesByServiceInvoiceTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return ListAsServiceInvoiceTemplateLines(filterArgs)
    End Function


    ''' <summary>
    ''' Goes through FetchListForComboControl, which has no remote-client branch, so the SQL always
    ''' runs locally.
    ''' </summary>
    Public Function FetchListForComboControlByServiceInvoiceTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " ServiceInvoiceTemplateLinesByChargeMethodId () "

    ''' <summary>
    ''' Same four-shape family as the template-id methods, keyed on ChargeMethodId with the same
    ''' "&gt;=" DeletedDate cutoff.
    ''' </summary>
    Public Function ServiceInvoiceTemplateLinesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId("=") = value
        Return ServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function ListAsDataTableByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsServiceInvoiceTemplateLinesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId("=") = value
        Return ListAsServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function FetchListForComboControlByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " ServiceInvoiceTemplateLinesByDeletedDate () "

    ''' <summary>
    ''' Filters on the DeletedDate cutoff alone, with no foreign-key condition, for all four result
    ''' shapes.
    ''' </summary>
    Public Function ServiceInvoiceTemplateLinesByDeletedDate(ByVal value As Date) As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsServiceInvoiceTemplateLinesByDeletedDate(ByVal value As Date) As List(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " ServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId () "

    ''' <summary>
    ''' Same family keyed on ServiceInvoiceServiceTypeId.
    ''' </summary>
    Public Function ServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return ServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function ListAsDataTableByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsServiceInvoiceTemplateLinesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of BusinessObjects.ServiceInvoiceTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return ListAsServiceInvoiceTemplateLines(filterArgs)
    End Function


    Public Function FetchListForComboControlByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " RecordCountByServiceInvoiceTemplateId() "

    ''' <summary>
    ''' Counts through the base RecordCount with the same "&gt;=" cutoff, so
    ''' RecordCountByServiceInvoiceTemplateId(7, Date.Now) counts only the template's lines not yet
    ''' soft-deleted.
    ''' </summary>
    Public Function RecordCountByServiceInvoiceTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceTemplateId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByChargeMethodId() "

    ''' <summary>
    ''' Same count keyed on ChargeMethodId.
    ''' </summary>
    Public Function RecordCountByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByDeletedDate() "

    ''' <summary>
    ''' Counts every line whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " RecordCountByServiceInvoiceServiceTypeId() "

    ''' <summary>
    ''' Same count keyed on ServiceInvoiceServiceTypeId.
    ''' </summary>
    Public Function RecordCountByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " New() "
    ''' <summary>
    ''' Each constructor defers to the base class, which is expected to route into NewCommon; that
    ''' is where the class name text and the deleted-date flag are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The lazily opened related objects, child-product helpers and cloned list items are created
    ''' with this object's mSysArgs and transaction so they work inside the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' UsesDeletedDate tells the base class this table soft-deletes through its DeletedDate column,
    ''' and ClassNameAsWords feeds the user-facing messages.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region " GetOpenRecordSelect "
    ''' <summary>
    ''' Must select the same columns the DataRow declares in mDataTableInit, since opened rows are
    ''' loaded into that layout.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ServiceInvoiceTemplateLineId, ServiceInvoiceTemplateId, ChargeRate, CostRate, ChargeMethodId, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, ServiceInvoiceServiceTypeId, SelectedProductsOnly FROM [dbo].[ServiceInvoiceTemplateLine]"
    End Function
#End Region

#Region " RecordData "
    ''' <summary>
    ''' The getter turns the current row into a dictionary through Data.DataRowToRecordData, and the
    ''' setter loads one back, creating a row first when none exists.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' After loading, OldId follows the loaded key so a later update targets it, the object
            ' counts as new only when that key is 0, and RecordIsDeleted is recomputed from
            ' DeletedDate because the DeletedDate setter was bypassed.
            mbIsNew = CInt(mDataRow("ServiceInvoiceTemplateLineId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region " mDataTableInit "
    ''' <summary>
    ''' Defines the in-memory schema every instance uses. The defaults set here are what AddNew and
    ''' InitDataRow give a blank record.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            Dim dataColumn As DataColumn

            dataColumn = New DataColumn("ServiceInvoiceTemplateLineId", GetType(System.Int32))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)

            ' Foreign keys default to -1, not 0, which both the related-object properties and
            ' ValidateRecord treat as "not chosen".
            dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)

            dataColumn = New DataColumn("ChargeRate", GetType(System.Decimal))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)

            dataColumn = New DataColumn("CostRate", GetType(System.Decimal))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)

            dataColumn = New DataColumn("ChargeMethodId", GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)

            dataColumn = New DataColumn("GstApplicable", GetType(System.Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)

            dataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Add(dataColumn)

            ' No default, so CreatedDateTime is DBNull until AddNew or a load fills it; the
            ' property getter returns Nothing in that case.
            dataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Add(dataColumn)

            ' Byte array column with no default, so ConcurTimeStamp stays DBNull and reads as
            ' Nothing until a load or save fills it.
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dataColumn.DefaultValue = Nothing
            .Add(dataColumn)

            dataColumn = New DataColumn("ServiceInvoiceServiceTypeId", GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)

            dataColumn = New DataColumn("SelectedProductsOnly", GetType(System.Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
        End With
    End Sub
#End Region

    ' Any UI Validation and Database SQL Queries can go here
#Region " UpdateProductLine(int productId)"
    ''' <summary>
    ''' For each line returned by ListByAllProductSelection, adds a
    ''' ServiceInvoiceTemplateLineProduct row linking productId unless one already exists. The first
    ''' failed save throws, and the catch turns it into a FailedAccessDenied result; links saved
    ''' before that point remain.
    ''' </summary>
    Public Function UpdateProductLines(ByVal productId As Integer) As IMethodResult
        Dim ret As IMethodResult
        Try
            Dim datTable As DataTable = ListByAllProductSelection()

            For Each row As DataRow In datTable.Rows
                Dim serviceInvoiceTemplateLineId As Integer = NzInt(row, "ServiceInvoiceTemplateLineId")
                ' The product helper is created with mSysArgs only, outside mDbTransaction, and a
                ' new one is made for each line.
                Dim sop As New ServiceInvoiceTemplateLineProduct(mSysArgs)
                Dim sopFilterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
                With sopFilterArgs
                    .ProductId("=") = productId
                    .ServiceInvoiceTemplateLineId("=") = serviceInvoiceTemplateLineId
                End With
                With sop
                    ' An existing link for this product and line is skipped, so running the method
                    ' twice for the same product adds nothing the second time.
                    If .RecordCount(sopFilterArgs) > 0 Then Continue For
                    .AddNew()
                    .ProductId = productId
                    .ServiceInvoiceTemplateLineId = serviceInvoiceTemplateLineId
                    Dim result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(result.ErrorMessage)
                    End If
                End With
            Next

            ret = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ret = New MethodResult(IMethodResult.MethodResultStatus.FailedAccessDenied, String.Format("Error creating service invoice template product lines: {0}", ex.Message))
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Selects lines whose ChargeMethodId is 1 or 2 and whose SelectedProductsOnly is off, in the
    ''' LIST_SQL shape ordered by template id. The WHERE text is written out here instead of coming
    ''' from a FilterArguments, so no DeletedDate condition is applied.
    ''' </summary>
    Private Function ListByAllProductSelection() As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlGroupBy As String
        Dim validChargeMethods As List(Of Integer) = New List(Of Integer)

        validChargeMethods.Add(1)
        validChargeMethods.Add(2)

        'cases list all Service Invoice Template Line
        listSql = LIST_SQL
        listSqlOrderBy = LIST_SQL_ORDER_BY
        listSqlGroupBy = ""

        ' Now using the string values retrieved above, create an SQL WHERE statement derived from the 
        Dim sqlWhere As String = String.Format(" WHERE ChargeMethodId IN ({0}) AND SelectedProductsOnly = 'False'", String.Join(",", validChargeMethods))

        ' SQL Server converts the 'False' literal to bit 0 for the comparison, so only lines
        ' marked as covering all products are returned.
        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, Nothing, listSql, sqlWhere, listSqlOrderBy, listSqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

#End Region

End Class
