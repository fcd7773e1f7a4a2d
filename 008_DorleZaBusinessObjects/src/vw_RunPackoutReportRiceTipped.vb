' Queries a database view and returns its rows as a DataTable, narrowed by a nested set of typed
' filters. A caller builds the class with system arguments and an optional transaction, then fills
' a FilterArguments object through its properties and passes it to ListAsDataTable.
' ListAsDataTable turns those filters into a WHERE clause and runs the query through the
' Torvovia.Core.Data helpers, using the two fields the constructor stored. Several parts repeat
' the same 41 column names: the SELECT text, FieldNames, FieldNames.ToArray and the column index
' enum all keep them in one order. A column added or removed in one of these must be changed in
' all of them, and in GetPropertysFieldName.
Option Explicit On
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' The class is marked as a data contract, but no member carries DataMemberAttribute. A
''' DataContractSerializer therefore writes none of its fields or properties, including the system
''' arguments and the transaction.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_RunPackoutReportRiceTipped

    ''' <summary>
    ''' System arguments passed to both CreateCommand and ExecuteDataTable in ListAsDataTable. They
    ''' are set once in the constructor and never reassigned afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Optional transaction passed with mSysArgs to both command helpers. It stays Nothing when the
    ''' constructor is called without one. Because only the constructor sets it, an instance stays
    ''' tied to one transaction for its whole life.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' View name used by TableName and as the first argument of every GetFilterValue, SetFilter and
    ''' SetDateRange call in FilterArguments, so each filter is keyed by this name plus a column.
    ''' The SELECT in ListAsDataTable writes the view name out in full with its dbo prefix, so
    ''' changing this constant alone does not change which view is queried.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutReportRiceTipped"

    ''' <summary>
    ''' Maps a member to the view column it may filter on, reading nothing but m.Name. A MemberInfo
    ''' from any type is accepted as long as its name matches. Each listed name maps to itself, so a
    ''' member named TippedWeight yields "TippedWeight". A name not listed, such as VarietyIds,
    ''' raises NotSupportedException with that name in the message. Passing Nothing fails with a
    ''' NullReferenceException when m.Name is read.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "EndDateTime"
                Return "EndDateTime"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityDescription"
                Return "FacilityDescription"
            Case "PackrunTypeDescription"
                Return "PackrunTypeDescription"
            Case "RequiresInwardsWeights"
                Return "RequiresInwardsWeights"
            Case "Units"
                Return "Units"
            Case "PackCount"
                Return "PackCount"
            Case "TippedWeight"
                Return "TippedWeight"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "PackWeight"
                Return "PackWeight"
            Case "ProductWeight"
                Return "ProductWeight"
            Case "Bins"
                Return "Bins"
            Case "Crates"
                Return "Crates"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "PickTypeId"
                Return "PickTypeId"
            Case "PickTypeCode"
                Return "PickTypeCode"
            Case "PickTypeDescription"
                Return "PickTypeDescription"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "LocationRoomId"
                Return "LocationRoomId"
            Case "LocationRoomCode"
                Return "LocationRoomCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "Bushels"
                Return "Bushels"
            Case "PalletIndicatorCode"
                Return "PalletIndicatorCode"
            ' Reached for every name outside the 41 cases above. This includes the five plural
            ' list setters in FilterArguments and FieldNames members such as OpenRecordSelect and
            ' ToArray.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the class name, so every instance prints the same text whatever arguments or
    ''' transaction it holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance accessor for the shared TABLE_NAME constant; it gives the same value from every
    ''' instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return vw_RunPackoutReportRiceTipped.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one SELECT over all 41 columns of the view, filtered by filterArgs, and returns the
    ''' rows as a DataTable. The WHERE text is built first. Then that text and the filterArgs object
    ''' itself both go to CreateCommand, together with empty join and order strings.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlJoins As String
        Dim orderBys As String
        ' Both strings stay empty for this view and reach CreateCommand as String.Empty, not
        ' Nothing, so no joins or ORDER BY text is supplied from here.
        sqlJoins = System.String.Empty
        orderBys = String.Empty

        ' Every column is qualified with dbo and the view name. The columns are listed in the same
        ' order as ListAsDataTableColumnIndex, so that enum can index the result. For example,
        ' enum value 9 is TippedWeight, which is the tenth column in this list.
        Dim strSql As String = "SELECT  dbo.vw_RunPackoutReportRiceTipped.PackrunId, dbo.vw_RunPackoutReportRiceTipped.StartDateTime, dbo.vw_RunPackoutReportRiceTipped.EndDateTime, dbo.vw_RunPackoutReportRiceTipped.FacilityCode, dbo.vw_RunPackoutReportRiceTipped.FacilityDescription, dbo.vw_RunPackoutReportRiceTipped.PackrunTypeDescription, dbo.vw_RunPackoutReportRiceTipped.RequiresInwardsWeights, dbo.vw_RunPackoutReportRiceTipped.Units, dbo.vw_RunPackoutReportRiceTipped.PackCount, dbo.vw_RunPackoutReportRiceTipped.TippedWeight, dbo.vw_RunPackoutReportRiceTipped.ProductCode, dbo.vw_RunPackoutReportRiceTipped.ProductDescription, dbo.vw_RunPackoutReportRiceTipped.PackWeight, dbo.vw_RunPackoutReportRiceTipped.ProductWeight, dbo.vw_RunPackoutReportRiceTipped.Bins, dbo.vw_RunPackoutReportRiceTipped.Crates, dbo.vw_RunPackoutReportRiceTipped.HandlingUnitDescription, dbo.vw_RunPackoutReportRiceTipped.HarvestDate, dbo.vw_RunPackoutReportRiceTipped.SupplierModuleCode, dbo.vw_RunPackoutReportRiceTipped.SupplierModuleDescription, dbo.vw_RunPackoutReportRiceTipped.SupplierCode, dbo.vw_RunPackoutReportRiceTipped.SupplierDescription, dbo.vw_RunPackoutReportRiceTipped.VarietyId, dbo.vw_RunPackoutReportRiceTipped.VarietyCode, dbo.vw_RunPackoutReportRiceTipped.VarietyDescription, dbo.vw_RunPackoutReportRiceTipped.SubVarietyCode, dbo.vw_RunPackoutReportRiceTipped.SubVarietyDescription, dbo.vw_RunPackoutReportRiceTipped.InwardsReceiptNumber, dbo.vw_RunPackoutReportRiceTipped.ReceiptedDate, dbo.vw_RunPackoutReportRiceTipped.PickTypeId, dbo.vw_RunPackoutReportRiceTipped.PickTypeCode, dbo.vw_RunPackoutReportRiceTipped.PickTypeDescription, dbo.vw_RunPackoutReportRiceTipped.PackTypeId, dbo.vw_RunPackoutReportRiceTipped.PackTypeCode, dbo.vw_RunPackoutReportRiceTipped.PackTypeDescription, dbo.vw_RunPackoutReportRiceTipped.LocationRoomId, dbo.vw_RunPackoutReportRiceTipped.LocationRoomCode, dbo.vw_RunPackoutReportRiceTipped.ProductSizeCode, dbo.vw_RunPackoutReportRiceTipped.ProductSizeDescription, dbo.vw_RunPackoutReportRiceTipped.Bushels, dbo.vw_RunPackoutReportRiceTipped.PalletIndicatorCode FROM dbo.vw_RunPackoutReportRiceTipped"
        ' Reads filterArgs at this point to build the WHERE clause, so every filter must be set
        ' before ListAsDataTable is called. The same object is passed again to CreateCommand on
        ' the next step.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command whether ExecuteDataTable returns or throws. The
            ' DataTable it returns is a separate object and stays usable after the command is
            ' disposed.
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, strWhere, sqlJoins, orderBys)
                ' Receives the same system arguments and transaction as CreateCommand, so building
                ' the command and running it share one transaction setting.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch ex As System.Exception
            ' Any failure from building or running the command reaches callers as a plain
            ' System.Exception that carries only the message text. Callers therefore have to catch
            ' System.Exception rather than a provider-specific exception type.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only stores its arguments; no query runs here. If transaction is omitted, mdbTransaction is
    ''' left as Nothing for every later ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing)
        MyBase.New()

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter builder for this view, built on BaseFilterArguments. Each setter passes
    ''' TABLE_NAME, a column name, that column's DbType, the value and a comparison operator that
    ''' defaults to "=" to SetFilter. For example, Units("&gt;") = 5 passes Units, DbType.Int32, 5
    ''' and "&gt;". Getters ignore the operator argument and read back by column name, passing a
    ''' default that depends on the type.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only PackrunId carries these two attributes. The DisplayName is the literal text
        ''' "False".
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "PackrunId")>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                ' The third argument, 0, is the default given to GetFilterValue. All the Integer
                ' getters in this class pass 0 the same way.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                ' Setting the same property twice makes two SetFilter calls with the same table
                ' and column key.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of PackrunId. It targets the same PackrunId column with
        ''' DbType.Int32, but it passes a List(Of Integer) to SetFilter along with the text
        ''' PackrunIds twice as extra arguments. There is no getter, so the list cannot be read back
        ''' through this class.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Date columns come in two forms. This property passes one value and an operator, while
        ''' StartDateTimeRangeSet passes a from-and-to pair to SetDateRange for the same column.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                ' Date is a value type, so the Nothing passed here becomes Date.MinValue, not
                ' a null. The getter never returns Nothing.
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange in the order given. Nothing here checks that fromDate
        ''' is earlier than toDate.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Follows the same single-value and range pattern as StartDateTime, with its own range
        ''' method below.
        ''' </summary>
        Public Property EndDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EndDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' String filters pass DbType.AnsiString, a non-Unicode parameter type, and their getters
        ''' use an empty string as the default.
        ''' </summary>
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean; the getter's default is False.
        ''' </summary>
        Public Property RequiresInwardsWeights(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "RequiresInwardsWeights", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "RequiresInwardsWeights", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Count columns Units, PackCount, Bins and Crates pass DbType.Int32. Because the property
        ''' type is Integer, every value is already within Int32 range.
        ''' </summary>
        Public Property Units(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Units", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackCount(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackCount", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters pass DbType.Decimal. TippedWeight, PackWeight, ProductWeight and Bushels
        ''' are the four Decimal columns.
        ''' </summary>
        Public Property TippedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' The Integer literal 0 widens to Decimal, which Option Strict allows without a
                ' cast.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TippedWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TippedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Bins(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Bins", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Bins", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Crates(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Crates", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Crates", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate follows the same single-value and range pattern as StartDateTime and is sent
        ''' as DbType.DateTime.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds unchanged to SetDateRange for the HarvestDate column, with no
        ''' ordering check.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunId, VarietyId, PickTypeId, PackTypeId and LocationRoomId are the five Integer
        ''' columns with a write-only list companion. Units, PackCount, Bins and Crates have none.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes a list for the VarietyId column, with the text VarietyIds twice as extra
        ''' arguments. The list cannot be read back.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ReceiptedDate uses the Date pattern as well: a single value here and a range through
        ''' ReceiptedDateRangeSet.
        ''' </summary>
        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds unchanged to SetDateRange for the ReceiptedDate column.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        Public Property PickTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PickTypeId. It uses the same column and DbType, with PickTypeIds passed
        ''' twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property PickTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator, "PickTypeIds", "PickTypeIds")
            End Set
        End Property

        Public Property PickTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PackTypeId. It uses the same column and DbType, with PackTypeIds passed
        ''' twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LocationRoomId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationRoomId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of LocationRoomId. It uses the same column and DbType, with LocationRoomIds
        ''' passed twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property LocationRoomIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "LocationRoomId", DbType.Int32, value, arithOperator, "LocationRoomIds", "LocationRoomIds")
            End Set
        End Property

        Public Property LocationRoomCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LocationRoomCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Bushels(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Bushels", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Bushels", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every other string filter in this class passes DbType.AnsiString. This one passes
        ''' DbType.String, the Unicode parameter type, so its parameter is typed differently.
        ''' </summary>
        Public Property PalletIndicatorCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletIndicatorCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletIndicatorCode", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class ' FilterArguments

    ''' <summary>
    ''' Named constants for the view's columns, so callers can look up DataTable columns without
    ''' writing literals. Each value equals its constant's name and the matching column name in the
    ''' SELECT.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const RequiresInwardsWeights As String = "RequiresInwardsWeights"
        Public Const Units As String = "Units"
        Public Const PackCount As String = "PackCount"
        Public Const TippedWeight As String = "TippedWeight"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PackWeight As String = "PackWeight"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const Bins As String = "Bins"
        Public Const Crates As String = "Crates"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const Bushels As String = "Bushels"
        Public Const PalletIndicatorCode As String = "PalletIndicatorCode"
        ''' <summary>
        ''' Lists the same 41 columns in the same order as the query in ListAsDataTable, but with
        ''' bare column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription, PackWeight, ProductWeight, Bins, Crates, HandlingUnitDescription, HarvestDate, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription, InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, PackTypeId, PackTypeCode, PackTypeDescription, LocationRoomId, LocationRoomCode, ProductSizeCode, ProductSizeDescription, Bushels, PalletIndicatorCode FROM dbo.vw_RunPackoutReportRiceTipped"

        ''' <summary>
        ''' Builds a new array on each call, so changing one result does not affect later calls. The
        ''' order matches ListAsDataTableColumnIndex, so element i names column i; for example,
        ''' element 39 is Bushels.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription, PackWeight, ProductWeight, Bins, Crates, HandlingUnitDescription, HarvestDate, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription, InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, PackTypeId, PackTypeCode, PackTypeDescription, LocationRoomId, LocationRoomCode, ProductSizeCode, ProductSizeDescription, Bushels, PalletIndicatorCode}
        End Function

    End Class ' FieldNames

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable that ListAsDataTable returns, matching
    ''' the SELECT order. For example, row(CInt(ListAsDataTableColumnIndex.Bushels)) reads column
    ''' 39. Inserting a column partway through the SELECT would shift every later index by one.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        StartDateTime = 1
        EndDateTime = 2
        FacilityCode = 3
        FacilityDescription = 4
        PackrunTypeDescription = 5
        RequiresInwardsWeights = 6
        Units = 7
        PackCount = 8
        TippedWeight = 9
        ProductCode = 10
        ProductDescription = 11
        PackWeight = 12
        ProductWeight = 13
        Bins = 14
        Crates = 15
        HandlingUnitDescription = 16
        HarvestDate = 17
        SupplierModuleCode = 18
        SupplierModuleDescription = 19
        SupplierCode = 20
        SupplierDescription = 21
        VarietyId = 22
        VarietyCode = 23
        VarietyDescription = 24
        SubVarietyCode = 25
        SubVarietyDescription = 26
        InwardsReceiptNumber = 27
        ReceiptedDate = 28
        PickTypeId = 29
        PickTypeCode = 30
        PickTypeDescription = 31
        PackTypeId = 32
        PackTypeCode = 33
        PackTypeDescription = 34
        LocationRoomId = 35
        LocationRoomCode = 36
        ProductSizeCode = 37
        ProductSizeDescription = 38
        Bushels = 39
        ''' <summary>
        ''' Last column, at index 40, which gives 41 columns in total.
        ''' </summary>
        PalletIndicatorCode = 40
    End Enum

End Class ' vw_RunPackoutReportRiceTipped 
