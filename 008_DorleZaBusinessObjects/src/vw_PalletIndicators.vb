' Reads pallet indicator rows from dbo.vw_PalletIndicators, each joined with facility, pallet
' status, pallet type, product, variety, produce and location columns. A caller fills a
' FilterArguments object through its typed properties, and those properties record one condition
' per column in the base class, keyed by TABLE_NAME and the column name. ListAsDataTable turns the
' filter into a WHERE clause, adds a fixed column list and ORDER BY, and runs the query with the
' system arguments and transaction given to the constructor. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName each list the same 33 columns in the same
' order, so names and positions stay aligned. Two database columns, PalletStatusID and
' PalletTypeID, end in a capital "ID" while the matching members end in "Id".
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.Models

''' <summary>
''' Instances hold no row data, only the system arguments and transaction captured at construction.
''' Every ListAsDataTable call on one instance therefore runs against that same transaction for the
''' instance's whole lifetime.
''' </summary>
<DataContract()>
Public Class vw_PalletIndicators

#Region " Arguments Class for strongly typed filtering for  vw_PalletIndicators"

    ''' <summary>
    ''' Each property's getter and setter use the same key, TABLE_NAME plus the database column
    ''' name. The optional arithOperator is a Visual Basic parameterized-property argument that sets
    ''' the comparison, as in args.FacilityId("&gt;=") = 5. It defaults to "=" and only setters use
    ''' it; getters ignore it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The constructor adds no conditions itself; all filter state comes from the property
        ''' setters writing into the base class.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' These two attributes appear only on PalletId. They pass the view name and column name,
        ''' and the literal display string "False", exactly as written.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_PalletIndicators", "PalletId")>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Only this getter passes a third argument, 0; every other getter here calls
                ' GetFilterValue with just the table and column names.
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal Value As Int32)
                ' Writing args.PalletId("<>") = 12 records column PalletId, type Int32, value 12
                ' and operator "<>".
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list form filters the same PalletId column as the single-value property, passing the
        ''' whole list plus the name "PalletIds" twice. It is write-only, so a list once set cannot
        ''' be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletNumber")
            End Get
            Set(ByVal Value As String)
                ' Every string column here is set with DbType.AnsiString, so its parameter type is
                ' a non-Unicode string rather than DbType.String.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Unlike PalletId, this getter passes no third argument, so whatever
                ' GetFilterValue returns when no condition is recorded comes from the base class.
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIndicatorIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Same pattern as PalletIds: setting this list filters the PalletIndicatorId
                ' column using the list name "PalletIndicatorIds".
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorId", DbType.Int32, Value, arithOperator, "PalletIndicatorIds", "PalletIndicatorIds")
            End Set
        End Property

        Public Property PalletIndicatorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIndicatorTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters PalletIndicatorTypeId, the column that the same-named single-value
                ' property above uses.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeId", DbType.Int32, Value, arithOperator, "PalletIndicatorTypeIds", "PalletIndicatorTypeIds")
            End Set
        End Property

        Public Property PalletIndicatorTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletIndicatorTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "FacilityId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the FacilityId column by the supplied list; there is no getter to read
                ' the list back.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "FacilityCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "FacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "FacilityDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "FacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The key uses the database spelling PalletStatusID, not the property name, so
                ' getter and setter must both keep the capital "ID".
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "PalletStatusID")
            End Get
            Set(ByVal Value As Int32)
                ' Records the condition under column "PalletStatusID", matching
                ' FieldNames.PalletStatusId and GetPropertysFieldName.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' The list filter also targets "PalletStatusID", while its extra name arguments
                ' use "PalletStatusIds" as spelled on the property.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletStatusID", DbType.Int32, Value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletStatusDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletStatusDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' As with the status column, the database column is PalletTypeID with a capital
                ' "ID".
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "PalletTypeID")
            End Get
            Set(ByVal Value As Int32)
                ' Setter and getter must keep the same "PalletTypeID" key.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletTypeID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' The list targets column "PalletTypeID" and passes the name "PalletTypeIds".
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletTypeID", DbType.Int32, Value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletTypeCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "PalletTypeDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "ProductId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the ProductId column by a list of ids.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "ProductCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "VarietyId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the VarietyId column by a list of ids.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "VarietyCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "VarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "VarietyDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "VarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "ProduceId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the ProduceId column by a list of ids.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "ProduceCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProduceCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "ProduceDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "ProduceDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "LocationRoomId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRoomId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property LocationRoomIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the LocationRoomId column by a list of ids.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRoomId", DbType.Int32, Value, arithOperator, "LocationRoomIds", "LocationRoomIds")
            End Set
        End Property

        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "LocationRoomCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRoomCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "LocationRoomDescription")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRoomDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "LocationRowId")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRowId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property LocationRowIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                ' Filters the LocationRowId column by a list of ids.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRowId", DbType.Int32, Value, arithOperator, "LocationRowIds", "LocationRowIds")
            End Set
        End Property

        Public Property LocationRowCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PalletIndicators.TABLE_NAME, "LocationRowCode")
            End Get
            Set(ByVal Value As String)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationRowCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LocationColumn is an Int32 column that, unlike the *Id columns, has no list-valued
        ''' counterpart, so only single-value comparisons are available.
        ''' </summary>
        Public Property LocationColumn(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PalletIndicators.TABLE_NAME, "LocationColumn")
            End Get
            Set(ByVal Value As Int32)
                SetFilter(vw_PalletIndicators.TABLE_NAME, "LocationColumn", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Receipt(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PalletIndicators.TABLE_NAME, "Receipt")
            End Get
            Set(ByVal Value As Boolean)
                ' Boolean columns use DbType.Boolean. With the default operator, args.Receipt =
                ' True adds the condition Receipt = True.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "Receipt", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property IncludeInPalletLists(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PalletIndicators.TABLE_NAME, "IncludeInPalletLists")
            End Get
            Set(ByVal Value As Boolean)
                ' Follows the same pattern as Receipt; args.IncludeInPalletLists("<>") = False
                ' stores the operator "<>" with value False.
                SetFilter(vw_PalletIndicators.TABLE_NAME, "IncludeInPalletLists", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " FieldNames Class for strongly typed property Names for vw_PalletIndicators "

    ''' <summary>
    ''' Each constant's value is the database column name, not the member name. So
    ''' FieldNames.PalletStatusId holds "PalletStatusID" and FieldNames.PalletTypeId holds
    ''' "PalletTypeID".
    ''' </summary>
    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const PalletIndicatorCode As String = "PalletIndicatorCode"
        Public Const PalletIndicatorDescription As String = "PalletIndicatorDescription"
        Public Const PalletIndicatorTypeId As String = "PalletIndicatorTypeId"
        Public Const PalletIndicatorTypeCode As String = "PalletIndicatorTypeCode"
        Public Const PalletIndicatorTypeDescription As String = "PalletIndicatorTypeDescription"
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        ''' <summary>
        ''' The capital "ID" matches the database column and the key used by FilterArguments.
        ''' </summary>
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        ''' <summary>
        ''' Same capitalisation rule as PalletStatusId above.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const LocationRoomDescription As String = "LocationRoomDescription"
        Public Const LocationRowId As String = "LocationRowId"
        Public Const LocationRowCode As String = "LocationRowCode"
        Public Const LocationColumn As String = "LocationColumn"
        Public Const Receipt As String = "Receipt"
        Public Const IncludeInPalletLists As String = "IncludeInPalletLists"

        ''' <summary>
        ''' Selects the same 33 columns in the same order as ListAsDataTable, but with unqualified
        ''' names and no WHERE or ORDER BY. Adding a column means updating this string, the
        ''' ListAsDataTable column list, ToArray and the enum together.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PalletId, PalletNumber, PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, FacilityId, FacilityCode, FacilityDescription, PalletStatusID, PalletStatusDescription, PalletTypeID, PalletTypeCode, PalletTypeDescription, ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, LocationRoomId, LocationRoomCode, LocationRoomDescription, LocationRowId, LocationRowCode, LocationColumn, Receipt, IncludeInPalletLists FROM dbo.vw_PalletIndicators"

        ''' <summary>
        ''' Builds a new array on every call, with the 33 names in enum order, so
        ''' ToArray()(ListAsDataTableColumnIndex.Receipt) is ToArray()(31), which is "Receipt". The
        ''' qualified FieldNames.LocationColumn refers to the same constant as the unqualified names
        ''' around it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId,
                                 PalletNumber,
                                 PalletIndicatorId,
                                 PalletIndicatorCode,
                                 PalletIndicatorDescription,
                                 PalletIndicatorTypeId,
                                 PalletIndicatorTypeCode,
                                 PalletIndicatorTypeDescription,
                                 FacilityId,
                                 FacilityCode,
                                 FacilityDescription,
                                 PalletStatusId,
                                 PalletStatusDescription,
                                 PalletTypeId,
                                 PalletTypeCode,
                                 PalletTypeDescription,
                                 ProductId,
                                 ProductCode,
                                 ProductDescription,
                                 VarietyId,
                                 VarietyCode,
                                 VarietyDescription,
                                 ProduceId,
                                 ProduceCode,
                                 ProduceDescription,
                                 LocationRoomId,
                                 LocationRoomCode,
                                 LocationRoomDescription,
                                 LocationRowId,
                                 LocationRowCode,
                                 FieldNames.LocationColumn,
                                 Receipt,
                                 IncludeInPalletLists
                }

        End Function

    End Class

#End Region

#Region " ListAsDataTableColumnIndex Enumeration "

    ''' <summary>
    ''' The members take the implicit values 0 to 32, which are the column positions in
    ''' ListAsDataTable's SELECT. For example, PalletTypeId is 13, the fourteenth column,
    ''' PalletTypeID. Reordering either the enum or the SELECT without the other makes index lookups
    ''' return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        PalletId
        PalletNumber
        PalletIndicatorId
        PalletIndicatorCode
        PalletIndicatorDescription
        PalletIndicatorTypeId
        PalletIndicatorTypeCode
        PalletIndicatorTypeDescription
        FacilityId
        FacilityCode
        FacilityDescription
        PalletStatusId
        PalletStatusDescription
        PalletTypeId
        PalletTypeCode
        PalletTypeDescription
        ProductId
        ProductCode
        ProductDescription
        VarietyId
        VarietyCode
        VarietyDescription
        ProduceId
        ProduceCode
        ProduceDescription
        LocationRoomId
        LocationRoomCode
        LocationRoomDescription
        LocationRowId
        LocationRowCode
        LocationColumn
        Receipt
        IncludeInPalletLists

    End Enum

#End Region

#Region " Public Shared Function GetPropertysFieldName "

    ''' <summary>
    ''' Maps a reflected member's Name to its database column, returning the same text except for
    ''' PalletStatusId and PalletTypeId, which map to "PalletStatusID" and "PalletTypeID". Any name
    ''' not listed, for example "TableName", raises NotSupportedException, and the message quotes
    ''' the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Dim returnValue As String

        Select Case m.Name

            Case "PalletId" : returnValue = "PalletId"
            Case "PalletNumber" : returnValue = "PalletNumber"
            Case "PalletIndicatorId" : returnValue = "PalletIndicatorId"
            Case "PalletIndicatorCode" : returnValue = "PalletIndicatorCode"
            Case "PalletIndicatorDescription" : returnValue = "PalletIndicatorDescription"
            Case "PalletIndicatorTypeId" : returnValue = "PalletIndicatorTypeId"
            Case "PalletIndicatorTypeCode" : returnValue = "PalletIndicatorTypeCode"
            Case "PalletIndicatorTypeDescription" : returnValue = "PalletIndicatorTypeDescription"
            Case "FacilityId" : returnValue = "FacilityId"
            Case "FacilityCode" : returnValue = "FacilityCode"
            Case "FacilityDescription" : returnValue = "FacilityDescription"
            ' Property spelling "Id" becomes database spelling "ID" here, as in FieldNames.
            Case "PalletStatusId" : returnValue = "PalletStatusID"
            Case "PalletStatusDescription" : returnValue = "PalletStatusDescription"
            Case "PalletTypeId" : returnValue = "PalletTypeID"
            Case "PalletTypeCode" : returnValue = "PalletTypeCode"
            Case "PalletTypeDescription" : returnValue = "PalletTypeDescription"
            Case "ProductId" : returnValue = "ProductId"
            Case "ProductCode" : returnValue = "ProductCode"
            Case "ProductDescription" : returnValue = "ProductDescription"
            Case "VarietyId" : returnValue = "VarietyId"
            Case "VarietyCode" : returnValue = "VarietyCode"
            Case "VarietyDescription" : returnValue = "VarietyDescription"
            Case "ProduceId" : returnValue = "ProduceId"
            Case "ProduceCode" : returnValue = "ProduceCode"
            Case "ProduceDescription" : returnValue = "ProduceDescription"
            Case "LocationRoomId" : returnValue = "LocationRoomId"
            Case "LocationRoomCode" : returnValue = "LocationRoomCode"
            Case "LocationRoomDescription" : returnValue = "LocationRoomDescription"
            Case "LocationRowId" : returnValue = "LocationRowId"
            Case "LocationRowCode" : returnValue = "LocationRowCode"
            Case "LocationColumn" : returnValue = "LocationColumn"
            Case "Receipt" : returnValue = "Receipt"
            Case "IncludeInPalletLists" : returnValue = "IncludeInPalletLists"
            ' Because the only fallthrough throws, every path that reaches the Return has set
            ' returnValue.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return returnValue

    End Function

#End Region

#Region " Private Constants, Variables and Declarations "
    ' Exposed Table Name String Constants
    Public Const TABLE_NAME As String = "vw_PalletIndicators"

    ''' <summary>
    ''' GetType returns the runtime type, so for an instance of this class the result is
    ''' "vw_PalletIndicators". That text comes from the type name, not from TABLE_NAME, so the two
    ''' only agree while the class keeps its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return MyClass.GetType().Name
    End Function

    ''' <summary>
    ''' Returns the shared constant that FilterArguments also uses as the table part of every filter
    ''' key.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' Local Variables and Property Fields
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only in the constructor, and passed with mSysArgs to both CreateCommand and
    ''' ExecuteDataTable, so every query on this instance uses the same transaction value.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region " ListAsDataTable Function "

    ' Exposed Method for List() Query as a DataTable
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' The columns are qualified with dbo.vw_PalletIndicators and listed in
        ' ListAsDataTableColumnIndex order, so callers can index the returned DataTable by that
        ' enum.
        Dim commandText As String = "SELECT  dbo.vw_PalletIndicators.PalletId, dbo.vw_PalletIndicators.PalletNumber, dbo.vw_PalletIndicators.PalletIndicatorId, dbo.vw_PalletIndicators.PalletIndicatorCode, dbo.vw_PalletIndicators.PalletIndicatorDescription, dbo.vw_PalletIndicators.PalletIndicatorTypeId, dbo.vw_PalletIndicators.PalletIndicatorTypeCode, dbo.vw_PalletIndicators.PalletIndicatorTypeDescription, dbo.vw_PalletIndicators.FacilityId, dbo.vw_PalletIndicators.FacilityCode, dbo.vw_PalletIndicators.FacilityDescription, dbo.vw_PalletIndicators.PalletStatusID, dbo.vw_PalletIndicators.PalletStatusDescription, dbo.vw_PalletIndicators.PalletTypeID, dbo.vw_PalletIndicators.PalletTypeCode, dbo.vw_PalletIndicators.PalletTypeDescription, dbo.vw_PalletIndicators.ProductId, dbo.vw_PalletIndicators.ProductCode, dbo.vw_PalletIndicators.ProductDescription, dbo.vw_PalletIndicators.VarietyId, dbo.vw_PalletIndicators.VarietyCode, dbo.vw_PalletIndicators.VarietyDescription, dbo.vw_PalletIndicators.ProduceId, dbo.vw_PalletIndicators.ProduceCode, dbo.vw_PalletIndicators.ProduceDescription, dbo.vw_PalletIndicators.LocationRoomId, dbo.vw_PalletIndicators.LocationRoomCode, dbo.vw_PalletIndicators.LocationRoomDescription, dbo.vw_PalletIndicators.LocationRowId, dbo.vw_PalletIndicators.LocationRowCode, dbo.vw_PalletIndicators.LocationColumn, dbo.vw_PalletIndicators.Receipt, dbo.vw_PalletIndicators.IncludeInPalletLists FROM dbo.vw_PalletIndicators"
        ' The WHERE text is built before the Try, so any exception raised here reaches the caller
        ' with its original type rather than being rewrapped below.
        Dim whereText As String = CreateWhereFromArrayList(filterArgs)
        ' Rows are sorted only by PalletIndicatorTypeCode; SQL leaves the order of rows sharing
        ' the same code unspecified.
        Dim orderByText As String = " ORDER BY dbo.vw_PalletIndicators.PalletIndicatorTypeCode"
        ' No grouping is applied; an empty string is passed in the group-by position.
        Dim groupByText As String = String.Empty

        Try
            ' filterArgs is passed here as well as to the WHERE builder. The Using block disposes
            ' the command once ExecuteDataTable returns or throws.
            Using command As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, commandText, whereText, orderByText, groupByText)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type, stack trace and inner exception are not attached, so a Catch for a
            ' specific exception type will not match.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Both arguments are stored as given, with no checks, and are used unchanged by every later
    ''' ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
