' Maps one row of the [dbo].[EntityAddress] table onto a business object whose values live in a
' DataRow, mDataRow, laid out by mDataTableInit. Typed properties read and write that row, and
' lazily load the related Entity, address type, region, facility, transport company and customer
' objects. The nested FilterArguments and FieldNames classes supply the column-keyed filter
' parameters and column lists from which every open, list, count and delete method builds its
' query. Saving validates the row, checks the concurrency timestamp, then runs a generated INSERT,
' or an UPDATE guarded by ConcurTimeStamp, and copies back the new id and timestamp. For WCF and
' VBStaff client types, save, delete, list and generic operations go to mSysArgs.DalvaVanProvider
' instead of local SQL. OldId, mbIsNew and RecordIsDeleted are shared state that AddNew, Clone,
' RecordData and SaveRecord keep in step.
Option Strict On

Imports System.Text
Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Z.BulkOperations
Imports DorleZa.RegistryWrappers
Imports System.Reflection

''' <summary>
''' DataContract opts the class into DataContractSerializer, but no member declared here carries
''' DataMember, so only members the base class marks are serialised with it.
''' </summary>
<DataContract()> _
Public Class EntityAddress
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Constants"

    ''' <summary>
    ''' Shadows hides a base-class member of the same name. The value doubles as the entity
    ''' foreign-key column name in the DataRow, the INSERT column list, the EntityId SQL parameter
    ''' and the EntityId filter, so changing it renames that column in all of those places at once.
    ''' </summary>
    Public Shadows Const DISPLAY_FIELDNAME As String = "EntityId"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords. That text is what delete and open failures
    ''' show, for example in the "currently assigned to" message from DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Entity Address"
    ''' <summary>
    ''' Bracketed, schema-qualified name. It is passed as the table key with every filter parameter
    ''' below, and the RadPropertyKey attributes on the properties repeat the same literal, so the
    ''' two must stay equal.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[EntityAddress]"

    ''' <summary>
    ''' Each property is a typed view of one filter parameter keyed by TABLE_NAME and a column name.
    ''' The setter records the value, its DbType and the comparison operator passed as the optional
    ''' index argument. The getter reads the stored value back, with the third argument as the
    ''' fallback. Callers write, for example, filterArgs.CustomerId("&gt;=") = 7, and the collected
    ''' parameters are later handed to Data.CreateWhereFromArrayList and Data.CreateCommand.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The property is named Id but filters the EntityAddressId key column. arithOperator is
        ''' used only by the setter; the getter looks the value up by table and column alone and
        ''' ignores it.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EntityAddressId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [EntityId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' DISPLAY_FIELDNAME is "EntityId", so this filter and the EntityId property in the
                ' outer class address the same column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [EntityAddressTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EntityAddressTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [CareOf](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CareOf", "")
            End Get
            Set(ByVal value As String)
                ' Text filters are typed DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String
                ' when saving.
                SetFilter(TABLE_NAME, "CareOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [StreetNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "StreetNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "StreetNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [StreetRoad](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "StreetRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "StreetRoad", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Suburb](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Suburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Suburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [CityTown](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CityTown", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CityTown", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Country](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Country", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Country", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PostalCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PostalCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PostalCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Comment](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comment", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Pobox](Optional ByVal arithOperator As String = "=") As String
            Get
                ' The column is spelled POBOX in upper case while the property is Pobox, and every
                ' mapping in this file (FieldNames, GetPropertysFieldName, the SQL) uses the
                ' upper-case column spelling.
                Return GetFilterValue(Of String)(TABLE_NAME, "POBOX", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "POBOX", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback when no DeletedDate condition has been set. A
                ' caller cannot tell that apart from a condition explicitly set to Date.MinValue.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Hands both bounds to the base SetDateRange for DeletedDate. The operators used for
            ' each bound are decided there, not here.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Same range helper as DeletedDateRangeSet, applied to the CreatedDateTime column.
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary filter on the row-version bytes, with Nothing as the fallback.
                ' IsTimeStampCurrent sets it alongside Id to ask whether the stored row still
                ' carries the loaded timestamp.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property [FreightAddressCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightAddressCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FreightAddressCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [GardeLinCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GardeLinCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GardeLinCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [GardeLinAddress](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GardeLinAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GardeLinAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters follow the same pattern. False is both the fallback and a real filter
        ''' value, so the getter cannot show whether a False condition was ever set.
        ''' </summary>
        Public Property [ShowCareOfOnConsignmentNote](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowCareOfOnConsignmentNote", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowCareOfOnConsignmentNote", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [Region](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Region", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Region", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [CountryCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CountryCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [IsInvoiceAddress](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsInvoiceAddress", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsInvoiceAddress", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [DestinationRegionId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DestinationRegionId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DestinationRegionId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [SourceFacilityId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [TransportCompanyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [CustomerId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [ExternalCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [UseTwoIcExchangeTransactions](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The column is spelled UseTwoICExchangeTransactions with a capital C while the
                ' property is UseTwoIcExchangeTransactions; SQL and row access always use the
                ' column spelling.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseTwoICExchangeTransactions", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "UseTwoICExchangeTransactions", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with a default DeletedDate parameter from the base.
            ' OpenRecord, RecordExists, OpenRecordByGardeLinCode and EnforceDelete deletes call
            ' ClearFilterParameters to drop it. The list, count and delete-by helpers do not clear
            ' it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants for the table. Id and EntityAddressId both name the key column, but
    ''' ToArray lists each of the 28 columns only once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "EntityAddressId"
        Public Const EntityAddressId As String = "EntityAddressId"
        Public Const EntityId As String = "EntityId"
        Public Const EntityAddressTypeId As String = "EntityAddressTypeId"
        Public Const CareOf As String = "CareOf"
        Public Const StreetNumber As String = "StreetNumber"
        Public Const StreetRoad As String = "StreetRoad"
        Public Const Suburb As String = "Suburb"
        Public Const CityTown As String = "CityTown"
        Public Const Country As String = "Country"
        Public Const PostalCode As String = "PostalCode"
        Public Const Comment As String = "Comment"
        Public Const Pobox As String = "POBOX"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const FreightAddressCode As String = "FreightAddressCode"
        Public Const GardeLinCode As String = "GardeLinCode"
        Public Const GardeLinAddress As String = "GardeLinAddress"
        Public Const ShowCareOfOnConsignmentNote As String = "ShowCareOfOnConsignmentNote"
        Public Const Region As String = "Region"
        Public Const CountryCode As String = "CountryCode"
        Public Const IsInvoiceAddress As String = "IsInvoiceAddress"
        Public Const DestinationRegionId As String = "DestinationRegionId"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const CustomerId As String = "CustomerId"
        Public Const ExternalCode As String = "ExternalCode"
        Public Const UseTwoIcExchangeTransactions As String = "UseTwoICExchangeTransactions"

        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect and mDataTableInit. InitDataRow, GetFieldNames
            ' and the column check in GetAddressLookupData all rely on this list being complete.
            Dim arr() As String = {EntityAddressId, EntityId, EntityAddressTypeId, CareOf, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, Comment, Pobox, DeletedDate, CreatedDateTime, ConcurTimeStamp, FreightAddressCode, GardeLinCode, GardeLinAddress, ShowCareOfOnConsignmentNote, EntityAddress.FieldNames.Region, CountryCode, IsInvoiceAddress, DestinationRegionId, SourceFacilityId, TransportCompanyId, CustomerId, ExternalCode, UseTwoIcExchangeTransactions}
            Return arr
        End Function

        ''' <summary>
        ''' Returned by GetOpenRecordSelect, and it has no WHERE clause; open filters are added
        ''' elsewhere. The same column list is repeated literally in EntityAddresss and
        ''' ListAsEntityAddresss. A new column must therefore be added there too, as well as to
        ''' FieldNames, FilterArguments, GetPropertysFieldName, mDataTableInit, the INSERT text and
        ''' the save parameters.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
                & " EntityAddressId, EntityId, EntityAddressTypeId, CareOf, StreetNumber, StreetRoad" _
                & ", Suburb, CityTown, Country, PostalCode, Comment, POBOX, DeletedDate, CreatedDateTime" _
                & ", ConcurTimeStamp, FreightAddressCode, GardeLinCode, GardeLinAddress" _
                & ", ShowCareOfOnConsignmentNote, Region, CountryCode, IsInvoiceAddress" _
                & ", DestinationRegionId, SourceFacilityId, TransportCompanyId, CustomerId, ExternalCode" _
                & ", UseTwoICExchangeTransactions" _
                & " FROM [dbo].[EntityAddress]"

    End Class
#End Region
    ''' <summary>
    ''' Lets base-class code get a filter object of this table's type. The object arrives already
    ''' holding the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New EntityAddress.FilterArguments()
    End Function

    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Translates a member name taken from a filter expression into its column name. Select Case
    ''' compares strings case-sensitively here, so only "ID" in upper case maps to EntityAddressId;
    ''' "Id" falls to the exception. Pobox and UseTwoIcExchangeTransactions are mapped to their
    ''' differently spelled columns.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fName As String
        Select Case m.Name
            Case "ID"
                fName = "EntityAddressId"
            Case DISPLAY_FIELDNAME
                fName = DISPLAY_FIELDNAME
            Case "EntityAddressTypeId"
                fName = "EntityAddressTypeId"
            Case "CareOf"
                fName = "CareOf"
            Case "StreetNumber"
                fName = "StreetNumber"
            Case "StreetRoad"
                fName = "StreetRoad"
            Case "Suburb"
                fName = "Suburb"
            Case "CityTown"
                fName = "CityTown"
            Case "Country"
                fName = "Country"
            Case "PostalCode"
                fName = "PostalCode"
            Case "Comment"
                fName = "Comment"
            Case "Pobox"
                fName = "POBOX"
            Case "DeletedDate"
                fName = "DeletedDate"
            Case "CreatedDateTime"
                fName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fName = "ConcurTimeStamp"
            Case "FreightAddressCode"
                fName = "FreightAddressCode"
            Case "GardeLinCode"
                fName = "GardeLinCode"
            Case "GardeLinAddress"
                fName = "GardeLinAddress"
            Case "ShowCareOfOnConsignmentNote"
                fName = "ShowCareOfOnConsignmentNote"
            Case "Region"
                fName = "Region"
            Case "CountryCode"
                fName = "CountryCode"
            Case "IsInvoiceAddress"
                fName = "IsInvoiceAddress"
            Case "DestinationRegionId"
                fName = "DestinationRegionId"
            Case "SourceFacilityId"
                fName = "SourceFacilityId"
            Case "TransportCompanyId"
                fName = "TransportCompanyId"
            Case "CustomerId"
                fName = "CustomerId"
            Case "ExternalCode"
                fName = "ExternalCode"
            Case "UseTwoIcExchangeTransactions"
                fName = "UseTwoICExchangeTransactions"
            Case Else
                ' Any member without a column, such as Entity, Customer or UniqueDescription, is
                ' rejected here rather than producing SQL for a column that does not exist.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fName
    End Function

#Region "Class Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False turns off the base class's generic UI for this type.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Lookups by the find member search PostalCode.
            Return "PostalCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "EntityAddressId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "EntityAddressId"
        End Get
    End Property

    ''' <summary>
    ''' Display member is the EntityId column, the same value LIST_SQL exposes as [Entity].
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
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
    ''' The key is kept in the DataRow itself rather than in a field. A DBNull key reads as 0, which
    ''' is also the value AddNew's default row holds, and which OpenRecord and DeleteRecord treat as
    ''' "no id".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("EntityAddressId")) Then
                Return 0
            Else
                Return mDataRow("EntityAddressId")
            End If
        End Get

        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull.Value, which the getter then reports as
            ' 0. Any other value is stored as given and converted to the Integer column type by
            ' the DataRow.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("EntityAddressId") = DBNull.Value
            Else
                mDataRow("EntityAddressId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DisplayName, Required and UIHint are metadata for UI and validation frameworks.
    ''' ValidateRecord checks EntityId on its own, and only for the value 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("Entity"), RadPropertyKey("[dbo].[EntityAddress]", DISPLAY_FIELDNAME), ComponentModel.DataAnnotations.Required(ErrorMessage:="Entity is required"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLEntitys), RadListFilter(isPartOfCompositeKey:=True)>
    Public Property [EntityId]() As Integer
        Get
            ' CInt throws on DBNull, so this assumes the column holds a value. A row from AddNew
            ' holds -1, the column default, until a real id is set.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Cache for the Entity property. The cache is kept across calls and reused while its ID still
    ''' equals EntityId.
    ''' </summary>
    Private _Entity As BusinessObjects.Entity
    ''' <summary>
    ''' On first access the cache is created in the same system arguments and transaction and given
    ''' a blank record. On each access its ID is compared with EntityId: -1 resets it to a blank
    ''' record, and any other difference reopens it. For example, after EntityId changes from 5 to
    ''' 42, the next read calls OpenRecord(42) on the cached object instead of constructing a new
    ''' one.
    ''' </summary>
    Public ReadOnly Property [Entity]() As BusinessObjects.Entity
        Get
            If _Entity Is Nothing Then
                _Entity = New Entity(mSysArgs, mDbTransaction)
                _Entity.AddNew()
            End If
            With _Entity
                If CInt(.ID) <> EntityId Then
                    ' -1 is the mDataTableInit default for an unset entity, so a new address
                    ' returns a blank Entity instead of querying for id -1.
                    If EntityId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(EntityId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access starts over
                            ' with a new object rather than reusing one left half-opened.
                            _Entity = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _Entity
        End Get
    End Property

    <DisplayName("Type"), RadPropertyKey("[dbo].[EntityAddress]", "EntityAddressTypeId"), ComponentModel.DataAnnotations.Required(ErrorMessage:="Type is required"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLEntityAddressTypes), RadListFilter(isPartOfCompositeKey:=True)>
    Public Property EntityAddressTypeId() As Integer
        Get
            ' Unlike the other foreign keys, EntityAddressTypeId defaults to 0, not -1, in
            ' mDataTableInit. An unset type therefore never takes the -1 blank-record branch in
            ' EntityAddressType; it is the value ValidateRecord reports as missing.
            Return CInt(mDataRow("EntityAddressTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("EntityAddressTypeId") = value
        End Set
    End Property
    Private _EntityAddressType As BusinessObjects.EntityAddressType
    ''' <summary>
    ''' Same cache-and-reopen pattern as Entity, keyed on EntityAddressTypeId. A failed OpenRecord
    ''' clears _EntityAddressType and raises an ApplicationException carrying the type's
    ''' ClassNameAsWords and the error text.
    ''' </summary>
    Public ReadOnly Property EntityAddressType() As BusinessObjects.EntityAddressType
        Get
            If _EntityAddressType Is Nothing Then
                _EntityAddressType = New EntityAddressType(mSysArgs, mDbTransaction)
                _EntityAddressType.AddNew()
            End If
            With _EntityAddressType
                If CInt(.ID) <> EntityAddressTypeId Then
                    If EntityAddressTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(EntityAddressTypeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _EntityAddressType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _EntityAddressType
        End Get
    End Property

    ''' <summary>
    ''' StringLength(100) is metadata only; neither the setter nor ValidateRecord truncates or
    ''' rejects longer text.
    ''' </summary>
    <DisplayName("Care Of"), RadPropertyKey("[dbo].[EntityAddress]", "CareOf"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property CareOf() As String
        Get
            ' CStr throws on DBNull. Every text getter in this class assumes the column holds a
            ' string, which AddNew's "" defaults and non-null database values guarantee.
            Return CStr(mDataRow("CareOf"))
        End Get
        Set(ByVal value As String)
            ' Visual Basic's Trim returns an empty string for Nothing and strips outer spaces, so
            ' "  Unit 4 " is stored as "Unit 4". Every text setter in this class does the same,
            ' and UniqueDescription's "" checks rely on it.
            mDataRow("CareOf") = Trim(value)
        End Set
    End Property

    <DisplayName("Street Number"), RadPropertyKey("[dbo].[EntityAddress]", "StreetNumber"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property StreetNumber() As String
        Get
            Return CStr(mDataRow("StreetNumber"))
        End Get
        Set(ByVal value As String)
            mDataRow("StreetNumber") = Trim(value)
        End Set
    End Property

    <DisplayName("Street Road"), RadPropertyKey("[dbo].[EntityAddress]", "StreetRoad"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property StreetRoad() As String
        Get
            Return CStr(mDataRow("StreetRoad"))
        End Get
        Set(ByVal value As String)
            mDataRow("StreetRoad") = Trim(value)
        End Set
    End Property

    <DisplayName("Suburb"), RadPropertyKey("[dbo].[EntityAddress]", "Suburb"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property Suburb() As String
        Get
            Return CStr(mDataRow("Suburb"))
        End Get
        Set(ByVal value As String)
            mDataRow("Suburb") = Trim(value)
        End Set
    End Property

    <DisplayName("City Town"), RadPropertyKey("[dbo].[EntityAddress]", "CityTown"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property CityTown() As String
        Get
            Return CStr(mDataRow("CityTown"))
        End Get
        Set(ByVal value As String)
            mDataRow("CityTown") = Trim(value)
        End Set
    End Property

    <DisplayName("Country"), RadPropertyKey("[dbo].[EntityAddress]", "Country"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property Country() As String
        Get
            Return CStr(mDataRow("Country"))
        End Get
        Set(ByVal value As String)
            mDataRow("Country") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Postal codes are limited to 20 characters by metadata. PostalCode is also the FindMember and
    ''' the last sort key in the combo list.
    ''' </summary>
    <DisplayName("Postal Code"), RadPropertyKey("[dbo].[EntityAddress]", "PostalCode"), ComponentModel.DataAnnotations.StringLength(20)>
    Public Property PostalCode() As String
        Get
            Return CStr(mDataRow("PostalCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("PostalCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Comment"), RadPropertyKey("[dbo].[EntityAddress]", "Comment"), ComponentModel.DataAnnotations.DataType(ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property Comment() As String
        Get
            Return CStr(mDataRow("Comment"))
        End Get
        Set(ByVal value As String)
            mDataRow("Comment") = Trim(value)
        End Set
    End Property

    <DisplayName("P O Box"), RadPropertyKey("[dbo].[EntityAddress]", "POBOX"), ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Pobox() As String
        Get
            Return CStr(mDataRow("POBOX"))
        End Get
        Set(ByVal value As String)
            mDataRow("POBOX") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[EntityAddress]", "DeletedDate"), ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. AddNew and the column default both fill this with
            ' Constants.EmptyDateValue, so it only fails for a row loaded with a null DeletedDate.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date parameter can never be Nothing in the reference sense; comparing with Nothing
            ' tests for Date.MinValue. That value is replaced by EmptyDateValue, so clearing the
            ' date restores the not-deleted marker.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is derived from the stored date. Any value other than EmptyDateValue
            ' marks the object deleted, which is how ReActivateRecord's assignment makes the
            ' record active again.
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: AddNew fills it with the local clock, but the INSERT column list does not include
    ''' it, so the stored value comes from the database side and is not read back after a save.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[EntityAddress]", "CreatedDateTime"), ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no default, so it can be DBNull. Then Date's
            ' Nothing, Date.MinValue, is returned, and Despatchs passes that on as its date
            ' argument.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. SaveRecordDbCommandCreateAddParameters
    ''' sends them as the input of the UPDATE's WHERE test and stores the new value the SELECT
    ''' returns.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[EntityAddress]", "ConcurTimeStamp"), ComponentModel.DataAnnotations.UIHint(UIHints.HiddenInput)>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Freight Address Code"), RadPropertyKey("[dbo].[EntityAddress]", "FreightAddressCode"), ComponentModel.DataAnnotations.StringLength(10)>
    Public Property FreightAddressCode() As String
        Get
            Return CStr(mDataRow("FreightAddressCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("FreightAddressCode") = Trim(value)
        End Set
    End Property

    <DisplayName("GardeLin Code"), RadPropertyKey("[dbo].[EntityAddress]", "GardeLinCode"), ComponentModel.DataAnnotations.StringLength(20)>
    Public Property GardeLinCode() As String
        Get
            Return CStr(mDataRow("GardeLinCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("GardeLinCode") = Trim(value)
        End Set
    End Property

    <DisplayName("GardeLin Address"), RadPropertyKey("[dbo].[EntityAddress]", "GardeLinAddress"), ComponentModel.DataAnnotations.DataType(ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property GardeLinAddress() As String
        Get
            Return CStr(mDataRow("GardeLinAddress"))
        End Get
        Set(ByVal value As String)
            mDataRow("GardeLinAddress") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' CBool throws on DBNull. The False default in mDataTableInit covers new rows; every Boolean
    ''' property here has the same rule.
    ''' </summary>
    <DisplayName("Show Care Of On Consignment Note"), RadPropertyKey("[dbo].[EntityAddress]", "ShowCareOfOnConsignmentNote"), ComponentModel.DataAnnotations.UIHint(UIHints.CheckBox)>
    Public Property ShowCareOfOnConsignmentNote() As Boolean
        Get
            Return CBool(mDataRow("ShowCareOfOnConsignmentNote"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ShowCareOfOnConsignmentNote") = value
        End Set
    End Property

    <DisplayName("Region"), RadPropertyKey("[dbo].[EntityAddress]", "Region"), ComponentModel.DataAnnotations.StringLength(100)>
    Public Property Region() As String
        Get
            Return CStr(mDataRow("Region"))
        End Get
        Set(ByVal value As String)
            mDataRow("Region") = Trim(value)
        End Set
    End Property

    <DisplayName("Country Code"), RadPropertyKey("[dbo].[EntityAddress]", "CountryCode"), ComponentModel.DataAnnotations.StringLength(10)>
    Public Property CountryCode() As String
        Get
            Return CStr(mDataRow("CountryCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("CountryCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Is Invoice Address"), RadPropertyKey("[dbo].[EntityAddress]", "IsInvoiceAddress"), ComponentModel.DataAnnotations.UIHint(UIHints.CheckBox)>
    Public Property IsInvoiceAddress() As Boolean
        Get
            Return CBool(mDataRow("IsInvoiceAddress"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsInvoiceAddress") = value
        End Set
    End Property

    ''' <summary>
    ''' Plain integer key. DestinationRegion below uses it to load the related record, and -1 is its
    ''' unset default.
    ''' </summary>
    <DisplayName("Destination Region"), RadPropertyKey("[dbo].[EntityAddress]", "DestinationRegionId"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLRegions)>
    Public Property DestinationRegionId() As Integer
        Get
            Return CInt(mDataRow("DestinationRegionId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("DestinationRegionId") = value
        End Set
    End Property
    Private _DestinationRegion As BusinessObjects.Region
    ''' <summary>
    ''' Same cache-and-reopen pattern, keyed on DestinationRegionId. New Region here names the
    ''' BusinessObjects.Region type, while Me.Region elsewhere is this class's string property of
    ''' the same name.
    ''' </summary>
    Public ReadOnly Property DestinationRegion() As BusinessObjects.Region
        Get
            If _DestinationRegion Is Nothing Then
                _DestinationRegion = New Region(mSysArgs, mDbTransaction)
                _DestinationRegion.AddNew()
            End If
            With _DestinationRegion
                If CInt(.ID) <> DestinationRegionId Then
                    If DestinationRegionId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(DestinationRegionId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _DestinationRegion = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _DestinationRegion
        End Get
    End Property

    <DisplayName("Source Facility"), RadPropertyKey("[dbo].[EntityAddress]", "SourceFacilityId"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLFacilitys), RadListFilter(isPartOfCompositeKey:=True)>
    Public Property SourceFacilityId() As Integer
        Get
            Return CInt(mDataRow("SourceFacilityId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("SourceFacilityId") = value
        End Set
    End Property
    Private _SourceFacility As BusinessObjects.Facility
    ''' <summary>
    ''' Same pattern for SourceFacilityId. -1 gives a blank Facility, and a failed OpenRecord clears
    ''' _SourceFacility and throws.
    ''' </summary>
    Public ReadOnly Property SourceFacility() As BusinessObjects.Facility
        Get
            If _SourceFacility Is Nothing Then
                _SourceFacility = New Facility(mSysArgs, mDbTransaction)
                _SourceFacility.AddNew()
            End If
            With _SourceFacility
                If CInt(.ID) <> SourceFacilityId Then
                    If SourceFacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(SourceFacilityId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _SourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _SourceFacility
        End Get
    End Property

    <DisplayName("Transport Company"), RadPropertyKey("[dbo].[EntityAddress]", "TransportCompanyId"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLTransportCompanys), RadListFilter(isPartOfCompositeKey:=True)>
    Public Property TransportCompanyId() As Integer
        Get
            Return CInt(mDataRow("TransportCompanyId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("TransportCompanyId") = value
        End Set
    End Property
    Private _TransportCompany As BusinessObjects.TransportCompany
    ''' <summary>
    ''' Same pattern for TransportCompanyId, with a fresh TransportCompany built on first use in
    ''' this object's transaction.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As BusinessObjects.TransportCompany
        Get
            If _TransportCompany Is Nothing Then
                _TransportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _TransportCompany.AddNew()
            End If
            With _TransportCompany
                If CInt(.ID) <> TransportCompanyId Then
                    If TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(TransportCompanyId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _TransportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _TransportCompany
        End Get
    End Property

    <DisplayName("Customer"), RadPropertyKey("[dbo].[EntityAddress]", "CustomerId"), ComponentModel.DataAnnotations.UIHint(UIHints.DDLCustomers), RadListFilter(isPartOfCompositeKey:=True)>
    Public Property CustomerId() As Integer
        Get
            Return CInt(mDataRow("CustomerId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomerId") = value
        End Set
    End Property
    Private _Customer As BusinessObjects.Customer
    ''' <summary>
    ''' Same pattern for CustomerId. The Customer object shares mSysArgs and mDbTransaction, so it
    ''' reads inside any open transaction this address uses.
    ''' </summary>
    Public ReadOnly Property Customer() As BusinessObjects.Customer
        Get
            If _Customer Is Nothing Then
                _Customer = New Customer(mSysArgs, mDbTransaction)
                _Customer.AddNew()
            End If
            With _Customer
                If CInt(.ID) <> CustomerId Then
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(CustomerId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _Customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _Customer
        End Get
    End Property

    <DisplayName("External Code"), RadPropertyKey("[dbo].[EntityAddress]", "ExternalCode"), ComponentModel.DataAnnotations.StringLength(20)>
    Public Property ExternalCode() As String
        Get
            Return CStr(mDataRow("ExternalCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("ExternalCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Use Two ICExchange Transactions"), RadPropertyKey("[dbo].[EntityAddress]", "UseTwoICExchangeTransactions"), ComponentModel.DataAnnotations.UIHint(UIHints.CheckBox)>
    Public Property UseTwoIcExchangeTransactions() As Boolean
        Get
            Return CBool(mDataRow("UseTwoICExchangeTransactions"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("UseTwoICExchangeTransactions") = value
        End Set
    End Property

    ''' <summary>
    ''' A new Despatch list is built on every read, with no caching. The key is CInt(ID) and the
    ''' date argument is CreatedDateTime, which is Date.MinValue when the column is DBNull.
    ''' </summary>
    Public ReadOnly Property Despatchs As System.Collections.Generic.List(Of Despatch)
        Get
            Dim obj As New Despatch(mSysArgs, mDbTransaction)
            Return obj.ListAsDespatchsByEntityAddressId(CInt(ID), CreatedDateTime())
        End Get
    End Property

#End Region

#Region "Add, New, Open, Save"

    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes the next save an INSERT, and OldId 0
    ''' clears the key any UPDATE would target.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Set object to new state.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' CreateDataRow replaces the row, so the new row takes the mDataTableInit defaults: id 0,
        ' -1 for most foreign keys, 0 for the type and "" for text.
        mDataRow = CreateDataRow()
        'Setup defaults
        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' Written explicitly even though the column default is the same, so the not-deleted marker
        ' is in place before any property is read.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy to be inserted. Field values and ConcurTimeStamp stay as
    ''' they are, the id becomes 0 and mbIsNew is set, so the next SaveRecord sends an INSERT. The
    ''' INSERT takes no timestamp input, so the copied stamp is simply overwritten by the new one.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        'Save this in record so it will be picked up in save method
        mDataRow("EntityAddressId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no key, so False is returned without a query. Otherwise the filter is cleared
    ''' of the default DeletedDate parameter before Id is set, so a deleted row with that id still
    ''' counts as existing.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New EntityAddress.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .[Id]("=") = CInt(value)
            End With
            Return RecordExists(filterArgs:=filterArgs)
        End If
    End Function

    ' Create a new data row and initialise the field values
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A temporary EntityAddress supplies a freshly defaulted row from its own mDataTable. The
        ' base InitDataRow receives it with the 28 column names, so the target row can be filled
        ' from those defaults.
        Dim tempDataRow As System.Data.DataRow = (New EntityAddress(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray())
    End Sub

    'Gets the id for the object name 
    Public Function GetIdByCode(value As String) As Integer
        ' Fixes the base generic lookup to Integer, matching the identity key type of this table.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ' Return the field names in the class
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#Region "Open Record"

    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so both Nothing and 0 return a Failed result without
    ''' querying. A value that cannot be converted to Integer throws instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed _
                , "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New EntityAddress.FilterArguments
            With filterArgs
                ' Clearing drops the default DeletedDate condition, so soft-deleted records can
                ' still be opened by id. DeleteRecord and ReActivateRecord depend on this to reach
                ' records already marked deleted.
                .ClearFilterParameters()
                .[Id]("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs:=filterArgs)
        End If
    End Function

    ' Used this method when opening objects with composite keys e.g. joins
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

    'Select, if it doesexist, then update, else insert record.
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Local path: validate, check the timestamp, skip if nothing changed, then run INSERT or
    ''' UPDATE and copy back the key and timestamp. Every outcome is returned as an IMethodResult
    ''' rather than thrown, including exceptions from the command.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving because mbIsNew is cleared after a successful insert,
        ' and the broadcast and audit must still report it as an add.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.AddRecord
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If
        'Validate record only populates the mValidateErrors collection
        'Some validation procedures populate this collection more fully
        Dim errors As List(Of IValidateRecordResult)
        ' Check if we are extending a windows provider application
        Select Case mSysArgs.ClientType
            ' WCF and VBStaff clients save through DalvaVanProvider. The local validation,
            ' timestamp check, audit and AcceptChanges below do not run on this path, and events
            ' are broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                Dim MethodResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), MethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If
                    MethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.ExtendedError
                End If
                Return MethodResult
            Case Else
                ' Reset at the start of every local save, so only a timestamp mismatch in this
                ' call leaves it True for the caller to see.
                ReOpenRequired = False
                'Do record validation and exit reporting errors if we find any
                errors = ValidateRecord()

                'Validate the record against the database 
                'e.g. look for unique values where only validation is duplicate values
                ValidateRecordUsingDatabase(errors)
                ' Field errors and the timestamp check are gathered into one list, and the save
                ' stops before any SQL runs if either adds an entry.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                'If no changes detected exit returning success
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    ' mbIsNew is passed as the insert flag, which decides both the command text
                    ' and the direction of the timestamp parameter.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Execute the Update command and check if a record was found to update
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' An update was attempted but no record could be found due to timestamp mismatch
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.TimeStampMismatch)
                    Else
                        ' For an insert the database assigns the key. The ReturnId output, filled
                        ' from SCOPE_IDENTITY() in the INSERT text, is written into the row so ID
                        ' reflects the new record.
                        If mbIsNew Then mDataRow("EntityAddressId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        ' The literal column name is non-empty, so the timestamp is always copied
                        ' back. The next UPDATE then compares against the version this save
                        ' produced, not the one loaded earlier.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, while the DataRow still holds its
                        ' pending changes alongside the original values.
                        Call SaveRecordAudit(zalbeRexAction)
                        ' Marks the row's current values as its original ones, clearing the
                        ' DataRow's pending-change state.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(zalbeRexAction, ID)
                        End If
                        ' OldId becomes the saved key, so the next UPDATE's @WhereId and the next
                        ' IsTimeStampCurrent check target this row. Only then is mbIsNew cleared.
                        OldId = ID
                        mbIsNew = False
                        mr.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, including database errors, becomes a failed MethodResult
                    ' carrying the exception. The row keeps whatever id and timestamp were written
                    ' before the failure.
                    mr = New MethodResult("Error Saving Entity Address", ex)
                End Try
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' WCF and VBStaff clients hand the whole update to DalvaVanProvider and return its result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' Check if we are extending a windows provider application
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                Dim MethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MethodResult.ErrorMessage) Then
                    MethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.ExtendedError
                End If
                Return MethodResult
        End Select
        ' CInt(parentId) is evaluated once as the With target; a parentId that cannot be converted
        ' throws here before any row is touched.
        With CInt(parentId)
            Dim filterArgs As New EntityAddress.FilterArguments

            'Checked items
            For i As Integer = 0 To checkedValues.Length - 1
                ' Each value is converted to an Integer key. The shared filterArgs is cleared
                ' before every lookup, so earlier ids and the default DeletedDate condition do not
                ' carry over.
                With CInt(checkedValues(i))
                    filterArgs.ClearFilterParameters()
                    filterArgs.Id("=") = CInt(checkedValues(i))
                    If Not RecordExists(filterArgs:=filterArgs) Then
                        ' A missing checked id is handled by saving a freshly defaulted record
                        ' through SaveRecord without events. The first failing save ends the loop
                        ' and is returned, leaving earlier inserts in place.
                        AddNew()
                        Dim MethodResult As IMethodResult = SaveRecord(broadCastEvents:=False)
                        If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return MethodResult
                        End If
                    End If
                End With
            Next

            'Unchecked Items
            For i As Integer = 0 To unCheckedValues.Length - 1
                With CInt(unCheckedValues(i))
                    filterArgs.ClearFilterParameters()
                    filterArgs.Id("=") = CInt(unCheckedValues(i))
                    If RecordExists(filterArgs:=filterArgs) Then
                        ' EnforceDelete is set on this instance and not reset afterwards, so it
                        ' still applies to later DeleteRecord calls and GetDeleteFilterArguments
                        ' on the same object.
                        EnforceDelete = True
                        ' Deletes by the same id filter with events off and warnings ignored. The
                        ' first failure returns at once, so later unchecked ids are not processed.
                        Dim MethodResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return MethodResult
                        End If
                    End If
                End With
            Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen by mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb:=myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb:=myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb:=myDb, myDbCommand:=myDbCommand, bIsInsert:=bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The key column is left out because the database generates it, and CreatedDateTime and
    ''' ConcurTimeStamp are left out because the database side supplies them. Every other column is
    ''' sent, in the same order as its @ parameter below.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[EntityAddress](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", EntityAddressTypeId")
        sb.Append(", CareOf")
        sb.Append(", StreetNumber")
        sb.Append(", StreetRoad")
        sb.Append(", Suburb")
        sb.Append(", CityTown")
        sb.Append(", Country")
        sb.Append(", PostalCode")
        sb.Append(", Comment")
        sb.Append(", POBOX")
        sb.Append(", DeletedDate")
        sb.Append(", FreightAddressCode")
        sb.Append(", GardeLinCode")
        sb.Append(", GardeLinAddress")
        sb.Append(", ShowCareOfOnConsignmentNote")
        sb.Append(", Region")
        sb.Append(", CountryCode")
        sb.Append(", IsInvoiceAddress")
        sb.Append(", DestinationRegionId")
        sb.Append(", SourceFacilityId")
        sb.Append(", TransportCompanyId")
        sb.Append(", CustomerId")
        sb.Append(", ExternalCode")
        sb.Append(", UseTwoICExchangeTransactions")
        sb.Append(") VALUES(")
        sb.Append(" @EntityId")
        sb.Append(", @EntityAddressTypeId")
        sb.Append(", @CareOf")
        sb.Append(", @StreetNumber")
        sb.Append(", @StreetRoad")
        sb.Append(", @Suburb")
        sb.Append(", @CityTown")
        sb.Append(", @Country")
        sb.Append(", @PostalCode")
        sb.Append(", @Comment")
        sb.Append(", @POBOX")
        sb.Append(", @DeletedDate")
        sb.Append(", @FreightAddressCode")
        sb.Append(", @GardeLinCode")
        sb.Append(", @GardeLinAddress")
        sb.Append(", @ShowCareOfOnConsignmentNote")
        sb.Append(", @Region")
        sb.Append(", @CountryCode")
        sb.Append(", @IsInvoiceAddress")
        sb.Append(", @DestinationRegionId")
        sb.Append(", @SourceFacilityId")
        sb.Append(", @TransportCompanyId")
        sb.Append(", @CustomerId")
        sb.Append(", @ExternalCode")
        sb.Append(", @UseTwoICExchangeTransactions")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in the same scope. The
        ' trailing SELECT uses it to return both the new key and the row's initial timestamp
        ' through the output parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddress] WHERE EntityAddressId= SCOPE_IDENTITY()")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[EntityAddress] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet; the parameters it refers to are
        ' the ones added by SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is changed only if its stored timestamp still equals the
        ' one loaded. Otherwise zero rows are affected, and SaveRecord reports TimeStampMismatch.
        sb.Append(" WHERE EntityAddressId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Runs whether or not the UPDATE matched, returning the row's current timestamp through
        ' @ConcurTimeStamp and echoing @WhereId into ReturnId.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddress] WHERE EntityAddressId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' The UPDATE targets OldId rather than the current ID, so it hits the row as it was loaded
        ' or last saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Add required database parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, EntityId)
        ' Parameter names must match the @ placeholders in the INSERT text and the SET list; each
        ' value is read through its property, so text values arrive already trimmed.
        myDb.AddInParameter(myDbCommand, "EntityAddressTypeId", DbType.Int32, EntityAddressTypeId)
        myDb.AddInParameter(myDbCommand, "CareOf", DbType.String, CareOf)
        myDb.AddInParameter(myDbCommand, "StreetNumber", DbType.String, StreetNumber)
        myDb.AddInParameter(myDbCommand, "StreetRoad", DbType.String, StreetRoad)
        myDb.AddInParameter(myDbCommand, "Suburb", DbType.String, Suburb)
        myDb.AddInParameter(myDbCommand, "CityTown", DbType.String, CityTown)
        myDb.AddInParameter(myDbCommand, "Country", DbType.String, Country)
        myDb.AddInParameter(myDbCommand, "PostalCode", DbType.String, PostalCode)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, "POBOX", DbType.String, Pobox)
        ' DeletedDate is sent on every save, which is how ReActivateRecord's reset to
        ' EmptyDateValue reaches the database.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "FreightAddressCode", DbType.String, FreightAddressCode)
        myDb.AddInParameter(myDbCommand, "GardeLinCode", DbType.String, GardeLinCode)
        myDb.AddInParameter(myDbCommand, "GardeLinAddress", DbType.String, GardeLinAddress)
        myDb.AddInParameter(myDbCommand, "ShowCareOfOnConsignmentNote", DbType.Boolean, ShowCareOfOnConsignmentNote)
        myDb.AddInParameter(myDbCommand, "Region", DbType.String, Region)
        myDb.AddInParameter(myDbCommand, "CountryCode", DbType.String, CountryCode)
        myDb.AddInParameter(myDbCommand, "IsInvoiceAddress", DbType.Boolean, IsInvoiceAddress)
        myDb.AddInParameter(myDbCommand, "DestinationRegionId", DbType.Int32, DestinationRegionId)
        myDb.AddInParameter(myDbCommand, "SourceFacilityId", DbType.Int32, SourceFacilityId)
        myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "ExternalCode", DbType.String, ExternalCode)
        myDb.AddInParameter(myDbCommand, "UseTwoICExchangeTransactions", DbType.Boolean, UseTwoIcExchangeTransactions)
        Dim ConcurrencyTimestamp As SqlClient.SqlParameter
        ' The command is cast to SqlClient.SqlCommand to add a sized binary parameter; a provider
        ' whose commands are not SqlCommand would throw an InvalidCastException here.
        ConcurrencyTimestamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no stored version to compare, so the parameter is output-only. On
        ' update it carries the loaded bytes into the WHERE clause and brings back the new ones.
        If bIsInsert Then
            ConcurrencyTimestamp.Direction = ParameterDirection.Output
        Else
            ConcurrencyTimestamp.Direction = ParameterDirection.InputOutput
            ConcurrencyTimestamp.Value = ConcurTimeStamp
        End If

        ' Add required output parameters
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Overridable hook for database-side checks run by SaveRecord after ValidateRecord. Here it
    ''' only adds the concurrency error, and subclasses can append more entries to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal column name is never empty, so the check always goes on to the database
        ' comparison below.
        If "ConcurTimeStamp".Length = 0 Then Return True ' True here does not mean it is current but that we do not support concurrency checks
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId, not ID, is used, so the check concerns the row as loaded. A record cloned or
            ' just created has OldId 0.
            .[Id]("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp()
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals on the boxed value compares both type and value, so only an Integer 0 takes this
        ' branch; a Long 0 or the string "0" goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed _
                                    , "Unable to delete " & ClassNameAsWords & " & record where EntityAddressId has not been specified.")
        Else
            ' Check if we are extending a windows provider application
            Select Case mSysArgs.ClientType
                ' WCF and VBStaff clients hand the delete, including the dependency checks and
                ' EnforceDelete, to DalvaVanProvider. Events are broadcast only when the provider
                ' reports success.
                Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                    Dim MethodResult As New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, MethodResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                        End If
                        MethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        MethodResult.Result = IMethodResult.MethodResultStatus.ExtendedError
                    End If
                    Return MethodResult
                Case Else
                    Try
                        ' The record is opened into this object first, so DeletedDate below, and
                        ' the audit after the delete, refer to the row being deleted.
                        Dim MethodResult As IMethodResult = OpenRecord(value)
                        ' If the record opens and its DeletedDate is earlier than the server date
                        ' while EnforceDelete is False, Success is returned without the checks,
                        ' the delete command or any broadcast.
                        If MethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        Else
                            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return MethodResult

                            ' True ignores warnings, so only DeleteRecordOK errors, such as the
                            ' Despatch usage count, can stop the delete here.
                            MethodResult = DeleteRecordOK(value, True)
                            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return MethodResult

                            ' Children are deleted before the record itself, so a failure there
                            ' leaves this record untouched.
                            MethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return MethodResult

                            Dim filterArgs As New EntityAddress.FilterArguments
                            With filterArgs
                                .ClearFilterParameters()
                                ' A cleared filter with only the id, so the delete command can
                                ' reach the row whatever its current DeletedDate is.
                                .[Id]("=") = CInt(value)
                            End With
                            Using myDbDeleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                                'Run command to soft delete the record.
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbDeleteCommand)
                            End Using

                            ' Set only after the command ran without throwing, so a failed delete
                            ' leaves the flag as it was.
                            RecordIsDeleted = True
                            DeleteRecordAudit()

                            If broadCastEvents Then
                                Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                            End If
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                    Catch ex As Exception
                        If TypeOf ex Is SqlClient.SqlException Then
                            ' SQL Server error 547 is a constraint conflict, so it is turned into
                            ' the friendlier foreign-key message from CoreApplication. Other
                            ' errors keep their raw text.
                            If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting 'Entity Address' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The result starts as Failed, so any path that returns it without setting Success reports
        ' failure.
        Dim thisMethodResult As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)

        ' Check if we are extending a windows provider application
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, thisMethodResult.ErrorMessage, thisMethodResult.WarningMessage, ignoreWarnings) Then
                    thisMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    thisMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return thisMethodResult

            Case Else
                Dim RecordType As String = ClassNameAsWords()
                Dim DespatchObj As New Despatch(mSysArgs, mDbTransaction)
                ' Counts Despatch records that use this address, passing the current local time as
                ' the date argument. With value 17 and a count of 3, the message says the record
                ' is assigned to 3 Despatch records.
                Dim cnt As Integer = DespatchObj.RecordCountByEntityAddressId(CInt(value), Date.Now())
                If cnt > 0 Then thisMethodResult.ErrorMessage &= RecordType & " is currently assigned to " & cnt & " " & DespatchObj.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                ' Errors win over everything, and ignoreWarnings only skips the warning check. So
                ' a Despatch count above zero blocks the delete even when DeleteRecord passes
                ' True.
                If Len(thisMethodResult.ErrorMessage) > 0 Then
                    Return thisMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(thisMethodResult.WarningMessage) > 0 Then
                    Return thisMethodResult
                Else
                    thisMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return thisMethodResult
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base delete receives a new EntityAddress built from mSysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New EntityAddress(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New EntityAddress.FilterArguments
        ' Uses a fresh filter, which still holds the default DeletedDate parameter, with no
        ' broadcasts and warnings not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            ' This table has no child deletes, so Success is returned. This is the hook
            ' DeleteRecord calls between DeleteRecordOK and the delete command.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Address", ex)
        End Try
    End Function

    ' Build filterargument with add default deleted date
    Private Function GetDeleteFilterArguments() As EntityAddress.FilterArguments
        Dim filterArgs As New EntityAddress.FilterArguments
        ' Without EnforceDelete the default DeletedDate condition stays in the filter. With it,
        ' the filter is cleared, so the delete-by methods also match rows already marked deleted.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByEntityId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Each delete-by helper builds the filter from GetDeleteFilterArguments, adds one equality
        ' on its foreign key, and lets the base DeleteRecordsByFilterArguments do the work.
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[EntityId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByEntityAddressTypeId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[EntityAddressTypeId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDestinationRegionId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[DestinationRegionId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySourceFacilityId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[SourceFacilityId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByTransportCompanyId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[TransportCompanyId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCustomerId( _
        ByVal value As Integer, _
        ByVal bBroadCastEvents As Boolean, _
        ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As EntityAddress.FilterArguments = GetDeleteFilterArguments()
        filterArgs.[CustomerId]("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(Value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate object does the reopen and save, so this instance's row, OldId and mbIsNew
        ' are left untouched.
        Dim obj As New EntityAddress(mSysArgs, mDbTransaction)
        Dim MethodResult As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(Value)
        If MethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(MethodResult.ErrorMessage)
        End If
        ' The date passed to the child step is one minute before the parent's DeletedDate; a
        ' parent deleted at 10:30 gives 10:29.
        Dim SavedDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        ' Resetting to EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter
        ' before the save.
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' A failed save throws with the provider or database message, and the child records are
        ' then not touched.
        MethodResult = obj.SaveRecord()
        If MethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(MethodResult.ErrorMessage)
        End If
        ' Despatch records are reactivated only after the parent address has been saved as active.
        ReActivateChildRecords(Value, SavedDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(Value As Object, originalDeletedDate As Date)

        Dim obj As New Despatch(mSysArgs, mDbTransaction)
        Dim objs As List(Of Despatch) = obj.ListAsDespatchsByEntityAddressId(CInt(Value), originalDeletedDate)
        ' The loop reuses the obj variable as its iteration variable, and each Despatch
        ' reactivates itself by its own ID.
        For Each obj In objs
            obj.ReActivateRecord(obj.ID)
        Next

    End Sub

#End Region

#Region "List"

    ' Returns an active record set of objects that can be used in Linq expressions
    Public Function EntityAddresss() As System.Linq.IQueryable(Of EntityAddress)
        ' Starts from a new filter, so the default DeletedDate parameter is included in the query.
        Return EntityAddresss(filterArgs:=New EntityAddress.FilterArguments())
    End Function
    ''' <summary>
    ''' Runs the full-column select, then opens one EntityAddress per result row in this
    ''' transaction. AsQueryable wraps the in-memory array, so later LINQ operators run in memory,
    ''' not as SQL.
    ''' </summary>
    Private Function EntityAddresss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of EntityAddress)
        Dim newObjs As New System.Collections.Generic.List(Of EntityAddress)
        Dim objs As System.Data.DataTable
        Dim obj As EntityAddress
        Dim sqlSelect As String = "SELECT " _
                & " EntityAddressId, EntityId, EntityAddressTypeId, CareOf, StreetNumber, StreetRoad" _
                & ", Suburb, CityTown, Country, PostalCode, Comment, POBOX, DeletedDate, CreatedDateTime" _
                & ", ConcurTimeStamp, FreightAddressCode, GardeLinCode, GardeLinAddress" _
                & ", ShowCareOfOnConsignmentNote, Region, CountryCode, IsInvoiceAddress" _
                & ", DestinationRegionId, SourceFacilityId, TransportCompanyId, CustomerId, ExternalCode" _
                & ", UseTwoICExchangeTransactions" _
                & " FROM [dbo].[EntityAddress]"

        Dim sqlOrderBy As String = String.Empty
        Using Cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            objs = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using
        For Each row As DataRow In objs.Rows
            obj = New EntityAddress(mSysArgs, mDbTransaction)
            ' OpenRecordByDataRow loads each object from an already fetched row, so no extra query
            ' runs per record.
            obj.OpenRecordByDataRow(row)
            newObjs.Add(obj)
        Next
        Return newObjs.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' A fresh filter means the default DeletedDate condition applies to the default list.
        Return ListAsDataTable(filterArgs:=New EntityAddress.FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlFrom As String
        Dim sqlOrderBy As String
        ' Check if we are extending a windows provider application
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                ' WCF and VBStaff clients get the provider's table, and the SQL below is not
                ' used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is handled, and any other value throws.
                ' That keeps the SQL choice tied to a known column layout.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlFrom = LIST_SQL_ORDER_BY
                        sqlOrderBy = String.Empty
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter's parameters and passed to CreateCommand
                ' together with the same filter object.
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Using Cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereSql, sqlFrom, sqlOrderBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Short list: only the key, the postal code shown as [Postal Code] and the raw entity id shown
    ''' as [Entity], with no join to Entity for a name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityAddressId, PostalCode As [Postal Code], EntityId As [Entity] FROM [dbo].[EntityAddress]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityId"

    ' Returns a record set optimized for the fetch pattern used in the combo control
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Default combo list: fresh filter, default DeletedDate condition included.
        Return FetchListForComboControl(filterArgs:=New EntityAddress.FilterArguments())
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim fields As String
        Dim from As String
        Dim orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                from = ""
                orderBy = ""
                ' LEFT OUTER JOINs keep addresses whose entity or type row is missing, and show
                ' NULL names for them. The key is returned as [ID].
                fields = "SELECT " _
                    & " [dbo].[EntityAddress].EntityAddressId As [ID]" _
                    & ", [dbo].[EntityAddress].PostalCode AS [Postal Code]" _
                    & ", [dbo].[EntityAddress].POBOX AS [P O Box]" _
                    & ", [dbo].[Entity].EntityName AS [Entity]" _
                    & ", [dbo].[EntityAddressType].EntityAddressTypeDescription AS [Type]" _
                    & ", [dbo].[EntityAddress].CareOf AS [Care Of]" _
                    & ", [dbo].[EntityAddress].StreetNumber AS [Street Number]" _
                    & ", [dbo].[EntityAddress].StreetRoad AS [Street Road]" _
                    & ", [dbo].[EntityAddress].Suburb AS [Suburb]" _
                    & ", [dbo].[EntityAddress].CityTown AS [City Town]" _
                    & ", [dbo].[EntityAddress].Country AS [Country]" _
                    & " FROM [dbo].[EntityAddress] " _
                    & " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[EntityAddress].EntityId = [dbo].[Entity].EntityId" _
                    & " LEFT OUTER JOIN [dbo].[EntityAddressType] ON [dbo].[EntityAddress].EntityAddressTypeId = [dbo].[EntityAddressType].EntityAddressTypeId"
                ' Sorted by entity name first, then PO box, type and the street fields, with
                ' postal code last. So addresses of one entity are grouped together in the combo.
                orderBy = " ORDER BY dbo.Entity.EntityName ASC" _
                    & ", [dbo].[EntityAddress].POBOX ASC" _
                    & ", dbo.EntityAddressType.EntityAddressTypeDescription ASC" _
                    & ", [dbo].[EntityAddress].CareOf ASC" _
                    & ", [dbo].[EntityAddress].StreetNumber ASC" _
                    & ", [dbo].[EntityAddress].StreetRoad ASC" _
                    & ", [dbo].[EntityAddress].Suburb ASC" _
                    & ", [dbo].[EntityAddress].CityTown ASC" _
                    & ", [dbo].[EntityAddress].Country ASC" _
                    & ", [dbo].[EntityAddress].PostalCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload receives the select, WHERE, ORDER BY and an empty from clause, since
        ' the joins are already in the field text.
        Return FetchListForComboControl(filterArgs, fields, whereSql, orderBy, from)
    End Function

    ' Use this method to test if inserting a new row into this datatable will create a duplicate entry with other rows in the table
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The base GetMappedFieldNames fills the column list used for the uniqueness test against
        ' the other rows in datTable.
        Dim names As String() = {}
        names = GetMappedFieldNames(names)
        Return Data.IsRecordUniqueInDataTable(datTable, row, names)
    End Function

    ' Returns a record set where all fields in the table are represented by a field in the dataset
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' No ORDER BY is passed, so the row order is whatever the query returns.
        Dim orderByNotApplicable As String = String.Empty
        Return FetchList(filterArgs:=filterArgs, orderBySql:=orderByNotApplicable)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' Nothing is replaced by a fresh filter, which also brings in the default DeletedDate
        ' condition.
        If filterArgs Is Nothing Then filterArgs = New EntityAddress.FilterArguments()
        Dim fields As String
        Dim customFields As String = ""
        Dim from As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fields = "SELECT " _
                  & "[dbo].[EntityAddress].EntityAddressId AS [ID]" _
                  & ", [dbo].[Entity].EntityId" _
                  & ", [dbo].[Entity].EntityName AS [Entity]" _
                  & ", [dbo].[EntityAddressType].EntityAddressTypeId" _
                  & ", [dbo].[EntityAddressType].EntityAddressTypeDescription AS [Type]" _
                  & ", [dbo].[EntityAddress].CareOf AS [Care Of]" _
                  & ", [dbo].[EntityAddress].StreetNumber AS [Street Number]" _
                  & ", [dbo].[EntityAddress].StreetRoad AS [Street Road]" _
                  & ", [dbo].[EntityAddress].Suburb AS [Suburb]" _
                  & ", [dbo].[EntityAddress].CityTown AS [City Town]" _
                  & ", [dbo].[EntityAddress].Country AS [Country]" _
                  & ", [dbo].[EntityAddress].PostalCode AS [Postal Code]" _
                  & ", [dbo].[EntityAddress].Comment AS [Comment]" _
                  & ", [dbo].[EntityAddress].POBOX AS [P O Box]" _
                  & ", [dbo].[EntityAddress].DeletedDate AS [Deleted Date]" _
                  & ", [dbo].[EntityAddress].ConcurTimeStamp AS [Concur Time Stamp]" _
                  & ", [dbo].[EntityAddress].FreightAddressCode AS [Freight Address Code]" _
                  & ", [dbo].[EntityAddress].GardeLinCode AS [GardeLin Code]" _
                  & ", [dbo].[EntityAddress].GardeLinAddress AS [GardeLin Address]" _
                  & ", [dbo].[EntityAddress].ShowCareOfOnConsignmentNote AS [Show Care Of On Consignment Note]" _
                  & ", [dbo].[EntityAddress].Region AS [Region]" _
                  & ", [dbo].[EntityAddress].CountryCode AS [Country Code]" _
                  & ", [dbo].[EntityAddress].IsInvoiceAddress AS [Is Invoice Address]" _
                  & ", [dbo].[Region].RegionId" _
                  & ", [dbo].[Region].RegionDescription AS [Destination Region]" _
                  & ", [dbo].[Facility].FacilityId" _
                  & ", [dbo].[Facility].FacilityDescription AS [Source Facility]" _
                  & ", [dbo].[TransportCompany].TransportCompanyId" _
                  & ", [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company]" _
                  & ", [dbo].[Customer].CustomerID" _
                  & ", [dbo].[Customer].CustomerDescription AS [Customer]" _
                  & ", [dbo].[EntityAddress].ExternalCode AS [External Code]" _
                  & ", [dbo].[EntityAddress].UseTwoICExchangeTransactions AS [Use Two ICExchange Transactions]" _
                  & " FROM [dbo].[EntityAddress] " _
                  & " INNER JOIN dbo.[Entity] ON [dbo].[EntityAddress].[EntityId] = dbo.[Entity].[EntityId]" _
                  & " INNER JOIN dbo.[EntityAddressType] ON [dbo].[EntityAddress].[EntityAddressTypeId] = dbo.[EntityAddressType].[EntityAddressTypeId]" _
                  & " LEFT OUTER JOIN dbo.[Region] ON [dbo].[EntityAddress].[DestinationRegionId] = dbo.[Region].[RegionId]" _
                  & " LEFT OUTER JOIN dbo.[Facility] ON [dbo].[EntityAddress].[SourceFacilityId] = dbo.[Facility].[FacilityId]" _
                  & " LEFT OUTER JOIN dbo.[TransportCompany] ON [dbo].[EntityAddress].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]" _
                  & " LEFT OUTER JOIN dbo.[Customer] ON [dbo].[EntityAddress].[CustomerId] = dbo.[Customer].[CustomerID]"
                from = ""
                ' The GardeLin columns are appended only when the EnableGardeLin registry
                ' setting is on, so the number of columns depends on that setting.
                If Registry.AppReg(mSysArgs).EnableGardeLin Then
                    customFields = ", [dbo].[EntityAddress].GardeLinCode AS [GardeLin Code]" _
                      & ", [dbo].[EntityAddress].GardeLinAddress AS [GardeLin Address]"
                End If
                ' This is the select passed on. The INNER JOINs to Entity, type, Facility,
                ' TransportCompany and Customer exclude addresses lacking a matching row in any of
                ' them. The GardeLin columns come only through customFields.
                fields = "SELECT " _
                  & "[dbo].[EntityAddress].EntityAddressId AS [ID]" _
                  & ", [dbo].[Entity].EntityId" _
                  & ", [dbo].[Entity].EntityName AS [Entity]" _
                  & ", [dbo].[EntityAddressType].EntityAddressTypeId" _
                  & ", [dbo].[EntityAddressType].EntityAddressTypeDescription AS [Type]" _
                  & ", [dbo].[EntityAddress].CareOf AS [Care Of]" _
                  & ", [dbo].[EntityAddress].StreetNumber AS [Street Number]" _
                  & ", [dbo].[EntityAddress].StreetRoad AS [Street Road]" _
                  & ", [dbo].[EntityAddress].Suburb AS [Suburb]" _
                  & ", [dbo].[EntityAddress].CityTown AS [City Town]" _
                  & ", [dbo].[EntityAddress].Region AS [Region]" _
                  & ", [dbo].[EntityAddress].Country AS [Country]" _
                  & ", [dbo].[EntityAddress].PostalCode AS [Postal Code]" _
                  & ", [dbo].[EntityAddress].Comment AS [Comment]" _
                  & ", [dbo].[EntityAddress].POBOX AS [P O Box]" _
                  & ", [dbo].[EntityAddress].DeletedDate AS [Deleted Date]" _
                  & ", [dbo].[EntityAddress].ConcurTimeStamp AS [Concur Time Stamp]" _
                  & ", [dbo].[EntityAddress].FreightAddressCode AS [Freight Address Code]" _
                  & ", [dbo].[EntityAddress].CountryCode AS [Country Code]" _
                  & ", [dbo].[EntityAddress].IsInvoiceAddress AS [Is Invoice Address]" _
                  & ", [dbo].[Facility].FacilityDescription AS [Source Facility]" _
                  & ", [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company]" _
                  & ", [dbo].[Customer].CustomerDescription AS [Customer]" _
                  & ", [dbo].[EntityAddress].ExternalCode" _
                  & customFields _
                  & " FROM [dbo].[EntityAddress] " _
                  & " INNER JOIN dbo.[Entity] ON [dbo].[EntityAddress].[EntityId] = dbo.[Entity].[EntityId]" _
                  & " INNER JOIN dbo.[EntityAddressType] ON [dbo].[EntityAddress].[EntityAddressTypeId] = dbo.[EntityAddressType].[EntityAddressTypeId]" _
                  & " INNER JOIN dbo.[Facility] ON [dbo].[EntityAddress].[SourceFacilityId] = dbo.[Facility].[FacilityId]" _
                  & " INNER JOIN dbo.[TransportCompany] ON [dbo].[EntityAddress].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]" _
                  & " INNER JOIN dbo.[Customer] ON [dbo].[EntityAddress].[CustomerId] = dbo.[Customer].[CustomerID]"
                from = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter's parameters; orderBySql from the caller is passed
        ' straight to the base FetchList.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, fields, whereSql, orderBySql, from)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally, so clients other than WCF and VBStaff always get a
    ''' SystemException naming fetchName.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' Check if we are extending a windows provider application
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' The inner Select has only Case Else, so every fetch name reaching this
                        ' point throws.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No method names are handled locally, so clients other than WCF and VBStaff get False
    ''' with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation( _
        ByVal methodName As String, _
        ByVal szData As String, _
        ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No fetch names are handled locally, so clients other than WCF and VBStaff get False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation( _
           ByVal fetchName As String, _
           ByVal dsData As System.Data.DataSet, _
           ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.VBStaff
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsEntityAddresss() As System.Collections.Generic.List(Of EntityAddress)
        ' Passes Nothing rather than a new filter, so no default DeletedDate parameter is attached
        ' to this list, unlike EntityAddresss().
        Return ListAsEntityAddresss(filterArgs:=Nothing)
    End Function
    ''' <summary>
    ''' Same load loop as EntityAddresss, but the result is a List that callers can modify, not an
    ''' IQueryable.
    ''' </summary>
    Private Function ListAsEntityAddresss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of EntityAddress)
        Dim newObjs As New System.Collections.Generic.List(Of EntityAddress)
        Dim objs As System.Data.DataTable
        Dim obj As EntityAddress
        Dim sqlSelect As String = "SELECT " _
                & " EntityAddressId, EntityId, EntityAddressTypeId, CareOf, StreetNumber, StreetRoad" _
                & ", Suburb, CityTown, Country, PostalCode, Comment, POBOX, DeletedDate, CreatedDateTime" _
                & ", ConcurTimeStamp, FreightAddressCode, GardeLinCode, GardeLinAddress" _
                & ", ShowCareOfOnConsignmentNote, Region, CountryCode, IsInvoiceAddress" _
                & ", DestinationRegionId, SourceFacilityId, TransportCompanyId, CustomerId, ExternalCode" _
                & ", UseTwoICExchangeTransactions" _
                & " FROM [dbo].[EntityAddress]"

        Dim sqlOrderBy As String = String.Empty
        Using Cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            objs = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using
        For Each row As DataRow In objs.Rows
            obj = New EntityAddress(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            newObjs.Add(obj)
        Next
        Return newObjs
    End Function

    ''' <summary>
    ''' Each foreign key has four helpers, returning IQueryable, DataTable, List and combo list,
    ''' built from the same two conditions: DeletedDate &gt;= deletedDate and the key equal to
    ''' value. For example, EntityId 8 with a date of 1 Jan selects that entity's addresses whose
    ''' DeletedDate is on or after 1 Jan.
    ''' </summary>
    Public Function EntityAddresssByEntityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByEntityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByEntityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByEntityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    Public Function EntityAddresssByEntityAddressTypeId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressTypeId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByEntityAddressTypeId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByEntityAddressTypeId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressTypeId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByEntityAddressTypeId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value, with no key condition, across every address.
    ''' </summary>
    Public Function EntityAddresssByDeletedDate( _
        ByVal value As Date _
        ) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate( _
        ByVal value As Date _
        ) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByDeletedDate( _
        ByVal value As Date _
        ) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate( _
        ByVal value As Date _
        ) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    Public Function EntityAddresssByDestinationRegionId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DestinationRegionId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByDestinationRegionId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DestinationRegionId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByDestinationRegionId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DestinationRegionId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByDestinationRegionId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DestinationRegionId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    Public Function EntityAddresssBySourceFacilityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SourceFacilityId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableBySourceFacilityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SourceFacilityId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssBySourceFacilityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SourceFacilityId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlBySourceFacilityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SourceFacilityId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    Public Function EntityAddresssByTransportCompanyId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TransportCompanyId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByTransportCompanyId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TransportCompanyId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByTransportCompanyId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TransportCompanyId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByTransportCompanyId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TransportCompanyId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    Public Function EntityAddresssByCustomerId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return EntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function ListAsDataTableByCustomerId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsDataTable(filterArgs:=filterArgs)
    End Function
    Public Function ListAsEntityAddresssByCustomerId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As System.Collections.Generic.List(Of EntityAddress)
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsEntityAddresss(filterArgs:=filterArgs)
    End Function
    Public Function FetchListForComboControlByCustomerId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return FetchListForComboControl(filterArgs:=filterArgs)
    End Function

    ''' <summary>
    ''' Count helpers use the same conditions as the list helpers; the base RecordCount runs the
    ''' count query.
    ''' </summary>
    Public Function RecordCountByEntityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByEntityAddressTypeId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EntityAddressTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate( _
        ByVal value As Date _
        ) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDestinationRegionId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DestinationRegionId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountBySourceFacilityId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SourceFacilityId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByTransportCompanyId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TransportCompanyId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCustomerId( _
        ByVal value As Integer _
        , ByVal deletedDate As Date) As Integer
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "New Common"

    ''' <summary>
    ''' Parameterless constructor, leaving system arguments and transaction to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub


    ''' <summary>
    ''' Transaction-only constructor; the base decides which system arguments go with it.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The lazy related objects and the list methods pass mSysArgs and mDbTransaction on, so
    ''' objects built through this constructor keep their reads inside the given transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ' Common code executed after starting a new record
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first, then the display name and the deleted-date flag are set for
        ' this class.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Object has a deleted date field 
        UsesDeletedDate = True
    End Sub

    ' method to return the base select for the open record 
    Public Overrides Function GetOpenRecordSelect() As System.String
        ' Base open code uses this select, without WHERE, as the start of its query.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Assigning data to an object that has no row yet creates one first, so
            ' RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken after the copy, so a later UPDATE targets the key that arrived in the
            ' data.
            OldId = ID()
            ' An incoming key of 0 marks the object new, so the next save inserts it; a DBNull key
            ' would throw in CInt here.
            mbIsNew = (CInt(mDataRow("EntityAddressId")) = 0)
            ' RecordIsDeleted is derived from the copied DeletedDate, just as the DeletedDate
            ' setter does.
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    'Initialise Our DataTable Schema 
    Protected Overrides Sub mDataTableInit()
        ' The schema here must list the same 28 columns as FieldNames.ToArray. The defaults set
        ' below are what AddNew and InitDataRow give new rows.
        mDataTable = New DataTable
        With mDataTable
            ' Define the id column 
            Dim mDataColumn As DataColumn = New DataColumn("EntityAddressId", GetType(Integer))
            ' 0 marks a record not yet saved; OpenRecord, DeleteRecord and RecordData all treat 0
            ' as no key.
            mDataColumn.DefaultValue = 0
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the unset marker for the entity key; the Entity property turns it into a blank
            ' Entity instead of a lookup.
            mDataColumn.DefaultValue = -1
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("EntityAddressTypeId", GetType(Integer))
            mDataColumn.DefaultValue = 0
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("CareOf", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("StreetNumber", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("StreetRoad", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("Suburb", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("CityTown", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("Country", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("PostalCode", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("Comment", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("POBOX", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("DeletedDate", GetType(Date))
            mDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default, so a new row holds DBNull until AddNew writes the current time.
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            mDataColumn.DefaultValue = Nothing
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("FreightAddressCode", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("GardeLinCode", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("GardeLinAddress", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("ShowCareOfOnConsignmentNote", GetType(Boolean))
            mDataColumn.DefaultValue = False
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("Region", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("CountryCode", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("IsInvoiceAddress", GetType(Boolean))
            mDataColumn.DefaultValue = False
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("DestinationRegionId", GetType(Integer))
            ' The destination region, source facility, transport company and customer keys all
            ' default to -1, matching the blank-object branch of their lazy properties.
            mDataColumn.DefaultValue = -1
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("SourceFacilityId", GetType(Integer))
            mDataColumn.DefaultValue = -1
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("TransportCompanyId", GetType(Integer))
            mDataColumn.DefaultValue = -1
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("CustomerId", GetType(Integer))
            mDataColumn.DefaultValue = -1
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("ExternalCode", GetType(System.String))
            mDataColumn.DefaultValue = ""
            .Columns.Add(mDataColumn)
            mDataColumn = New DataColumn("UseTwoICExchangeTransactions", GetType(Boolean))
            mDataColumn.DefaultValue = False
            .Columns.Add(mDataColumn)
        End With
    End Sub

    ''' <summary>
    ''' Returns an empty list when the record is valid. SaveRecord appends the timestamp check to
    ''' this same list before deciding whether to save.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Nothing for an Integer is 0, so each check fires only when the key is 0. For example, a
        ' new address keeps EntityAddressTypeId 0 and fails here until a type is chosen.
        If EntityId = Nothing Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Entity must be specified."))
        End If
        If EntityAddressTypeId = Nothing Then
            errors.Add(New ValidateRecordResult("EntityAddressTypeId", "Type must be specified."))
        End If
        If SourceFacilityId = Nothing Then
            errors.Add(New ValidateRecordResult("SourceFacilityId", "Source Facility must be specified."))
        End If
        If TransportCompanyId = Nothing Then
            errors.Add(New ValidateRecordResult("TransportCompanyId", "Transport Company must be specified."))
        End If
        If CustomerId = Nothing Then
            errors.Add(New ValidateRecordResult("CustomerId", "Customer must be specified."))
        End If
        ' When the registry's AccountingSystemId is 5, CountryCode becomes required. An empty
        ' string fails, as does Nothing, though the setter stores "" in that case.
        If Registry.AppReg(mSysArgs).AccountingSystemId = 5 Then
            If String.IsNullOrEmpty(CountryCode) Then
                errors.Add(New ValidateRecordResult("CountryCode", "Country code must be specified."))
            End If
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Matches on GardeLinCode alone, with the default DeletedDate condition cleared, so deleted
    ''' addresses can match as well.
    ''' </summary>
    Public Function OpenRecordByGardeLinCode(ByVal gardeLinCode As String) As IMethodResult
        Dim filterArgs As New EntityAddress.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .GardeLinCode("=") = gardeLinCode
        End With
        Return OpenRecordByFilterArguments(filterArgs:=filterArgs)
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Builds a multi-line address, one line per non-empty part, each ended by AppendLine.
            ' ToString returns this text.
            Dim sb As New StringBuilder
            With sb
                If CareOf <> "" Then
                    .AppendLine("Care Of: " & CareOf)
                End If
                ' The street number is only shown together with the road. For example, "12" and
                ' "Main Rd" give "12 Main Rd", and a road alone gives "Main Rd"; a number without
                ' a road gives "12 " with a trailing space.
                If StreetNumber <> "" Then
                    .AppendLine(StreetNumber & " " & StreetRoad)
                ElseIf StreetRoad <> "" Then
                    .AppendLine(StreetRoad)
                End If
                If Pobox <> "" Then
                    .AppendLine("PO Box " & Pobox)
                End If
                If Suburb <> "" Then
                    .AppendLine(Suburb)
                End If
                If CityTown <> "" Then
                    .AppendLine(CityTown)
                End If
                ' Me.Region names the string property here, not the BusinessObjects.Region type.
                If Me.Region <> "" Then
                    .AppendLine(Me.Region)
                End If
                If Country <> "" Then
                    .AppendLine(Country)
                End If
                If PostalCode <> "" Then
                    .AppendLine(PostalCode)
                End If
            End With
            Return sb.ToString
        End Get
    End Property

    Public ReadOnly Property UniqueDescriptionWithoutCareOf As String
        Get
            ' Same parts as UniqueDescription, without Care Of, joined on one line. Street "12
            ' Main Rd", suburb "Hill" and postal code "1234" give "12 Main Rd, Hill, 1234".
            Dim sa As New List(Of String)
            With sa
                If StreetNumber <> "" Then
                    .Add(StreetNumber & " " & StreetRoad)
                ElseIf StreetRoad <> "" Then
                    .Add(StreetRoad)
                End If
                If Pobox <> "" Then
                    .Add("PO Box " & Pobox)
                End If
                If Suburb <> "" Then
                    .Add(Suburb)
                End If
                If CityTown <> "" Then
                    .Add(CityTown)
                End If
                If Me.Region <> "" Then
                    .Add(Me.Region)
                End If
                If Country <> "" Then
                    .Add(Country)
                End If
                If PostalCode <> "" Then
                    .Add(PostalCode)
                End If
            End With
            Return String.Join(", ", sa)
        End Get
    End Property

    Public Function GetAddressLookupData(ByVal szFieldName As String) As System.Data.DataTable
        ' The field name is accepted only if it matches one of the 28 column names, ignoring case.
        ' So "suburb" passes, and anything else returns Nothing without a query.
        If Not FieldNames.ToArray().Contains(szFieldName, StringComparer.OrdinalIgnoreCase) Then Return Nothing
        ' The accepted name is placed into both the DISTINCT list and the ORDER BY as the caller
        ' typed it.
        Dim SQL As String = String.Format("Select Distinct {0} From EntityAddress Order By {0}", szFieldName)
        Try
            ' Nothing is passed as the transaction, so this query runs outside mDbTransaction.
            Return Data.ExecuteDataSet(mSysArgs, Nothing, SQL).Tables(0)
        Catch ex As Exception
            ' Any database error is swallowed and Nothing is returned, so callers must check for
            ' Nothing.
            Return Nothing
        End Try
    End Function

    Public Function FetchCustomerEntityAddressData(ByVal params As List(Of IFilterParameter)) As System.Data.DataTable
        ' INNER JOINs through Entity to Customer keep only addresses whose entity has a customer
        ' row, with the customer id returned first.
        Dim fields As String = "SELECT dbo.Customer.CustomerID, dbo.EntityAddress.EntityAddressId" _
        & ", dbo.EntityAddress.CareOf, dbo.EntityAddress.StreetNumber, dbo.EntityAddress.StreetRoad" _
        & ", dbo.EntityAddress.Suburb, dbo.EntityAddress.CityTown, dbo.EntityAddress.Country" _
        & ", dbo.EntityAddress.PostalCode, dbo.EntityAddress.POBOX, dbo.EntityAddress.DeletedDate" _
        & " FROM dbo.EntityAddress INNER JOIN" _
        & " dbo.Entity ON dbo.EntityAddress.EntityId = dbo.Entity.EntityId INNER JOIN" _
        & " dbo.Customer ON dbo.Entity.EntityId = dbo.Customer.EntityID"
        Dim orderBy As String = ""
        Try
            Dim whereSql As String = Data.CreateWhereFromArrayList(params)
            ' The caller's parameter list supplies both the WHERE text and the command parameters;
            ' no default DeletedDate condition is added here.
            Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, fields, whereSql, orderBy)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        Catch ex As Exception
            ' Errors from building or running the query are swallowed, and Nothing is returned in
            ' place of a table.
            Return Nothing
        End Try
    End Function

#End Region

End Class
