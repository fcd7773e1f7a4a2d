' Reads rows from the database view vw_DeclarationOfConformityAvailableMarkets into a DataTable,
' narrowed by criteria the caller supplies. A caller fills a FilterArguments instance, setting
' only the columns it needs, each with an optional comparison operator. It then passes that
' instance to ListAsDataTable on an object built with system arguments and a transaction. That
' method turns the filters into a WHERE clause, builds a command through Torvovia.Core.Data and
' returns the loaded table. FieldNames, ListAsDataTableColumnIndex, GetPropertysFieldName and the
' SELECT list all describe the same thirty columns in the same order, so a column that is added or
' renamed must be changed in each of them.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_DeclarationOfConformityAvailableMarkets


#Region "fields"                '=======================================================

    ''' <summary>
    ''' Holds the system arguments given to the constructor. ListAsDataTable forwards them unchanged
    ''' to CreateCommand and ExecuteDataTable. Nothing else in the class reads or replaces them.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Holds the transaction given to the constructor, and the same object reaches both
    ''' CreateCommand and ExecuteDataTable. This class never commits, rolls back or disposes it, so
    ''' the caller keeps ownership. Whatever value was passed, Nothing included, is forwarded as is.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' FilterArguments passes this name, together with a column name, in every attribute and every
    ''' SetFilter or GetFilterValue call. The SELECT text in ListAsDataTable spells the view name
    ''' out literally instead of using this constant, so a rename must touch both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DeclarationOfConformityAvailableMarkets"

#End Region

#Region "static methods"        '=======================================================

    ''' <summary>
    ''' Maps a member name to the view column used in filter expressions. Most names pass through
    ''' unchanged; only the casing differs for a few, e.g. a member named "EntityAddressId" yields
    ''' "EntityAddressID" and "HpinCode" yields "HPINCode". Any name not listed is rejected instead
    ''' of guessed, so a new column needs its own Case here. That includes list or helper members
    ''' such as OrderIds or DespatchDateRangeSet.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Every Case branch assigns rtn and Case Else throws, so Return never sees it unset.
        Dim rtn As String
        Select Case m.Name
            ' Only the trailing "ID" differs from the member name, matching the spelling used in
            ' the SELECT list and in FieldNames.OrderId; DespatchId and EntityAddressId below
            ' follow the same rule.
            Case "OrderId" : rtn = "OrderID"
            Case "DespatchId" : rtn = "DespatchID"
            Case "DespatchRef" : rtn = "DespatchRef"
            Case "DespatchDate" : rtn = "DespatchDate"
            Case "CustomerDescription" : rtn = "CustomerDescription"
            Case "Product" : rtn = "Product"
            Case "PalletNumber" : rtn = "PalletNumber"
            Case "Quantity" : rtn = "Quantity"
            Case "MarketDescription" : rtn = "MarketDescription"
            Case "ExportPermitNumber" : rtn = "ExportPermitNumber"
            Case "Declaration" : rtn = "Declaration"
            Case "SupplierModuleAliasCode" : rtn = "SupplierModuleAliasCode"
            ' HpinCode and HPin are two separate columns: this one maps to the upper-case
            ' "HPINCode", while HPin further down keeps its own spelling.
            Case "HpinCode" : rtn = "HPINCode"
            Case "PalletGrowerCode" : rtn = "PalletGrowerCode"
            Case "FacilityDescription" : rtn = "FacilityDescription"
            Case "ProduceDescription" : rtn = "ProduceDescription"
            Case "PackTypeDescription" : rtn = "PackTypeDescription"
            Case "ProductSizeDescription" : rtn = "ProductSizeDescription"
            Case "SupplierDescription" : rtn = "SupplierDescription"
            Case "HPin" : rtn = "HPin"
            Case "MarketerDescription" : rtn = "MarketerDescription"
            Case "CareOf" : rtn = "CareOf"
            Case "EntityAddressId" : rtn = "EntityAddressID"
            Case "SupplierCode" : rtn = "SupplierCode"
            ' Unlike OrderId and DespatchId, the view column keeps the lower-case "Id" here, so
            ' the name passes through without a case change.
            Case "PackrunId" : rtn = "PackrunId"
            Case "PackrunCode" : rtn = "PackrunCode"
            Case "HandlingUnitCode" : rtn = "HandlingUnitCode"
            Case "HandlingUnitDescription" : rtn = "HandlingUnitDescription"
            Case "TareWeight" : rtn = "TareWeight"
            Case "PackWeight" : rtn = "PackWeight"
            Case Else
                ' The message quotes m.Name, e.g. a member named OrderIds produces "Using the
                ' property 'OrderIds' in filter expressions is not supported."
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return rtn
    End Function

#End Region

#Region "methods"               '=======================================================

    ''' <summary>
    ''' Returns the name of the runtime type, so an instance prints as
    ''' "vw_DeclarationOfConformityAvailableMarkets" and a derived type prints its own name; no row
    ''' data appears in the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    ''' <summary>
    ''' Exposes TABLE_NAME through an instance, for code that holds an object rather than referring
    ''' to the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "query methods"         '=======================================================

    ''' <summary>
    ''' Runs a single SELECT over the view, narrowed by filterArgs. The WHERE text comes from
    ''' CreateWhereFromArrayList, and the same filterArgs object is also handed to CreateCommand
    ''' together with the select, where and join strings. The SELECT lists the thirty columns in the
    ''' order that ListAsDataTableColumnIndex numbers them.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Assigned only after the select text is built; it is the sole clause derived from
        ' filterArgs.
        Dim whereClause As String
        ' The query reads a single view with no joins, so both join strings stay empty and reach
        ' CreateCommand as empty strings.
        Dim innerJoinClause As String = String.Empty
        Dim outerJoinClause As String = String.Empty

        ' Every column is qualified with dbo and the view name. The order here fixes the positions
        ' that ListAsDataTableColumnIndex relies on, so insert new columns at the end or renumber
        ' the enum and FieldNames.ToArray to match. The trailing space before FROM keeps the last
        ' column name separate from the keyword.
        Dim selectClause As String = _
            "SELECT " & _
            " dbo.vw_DeclarationOfConformityAvailableMarkets.OrderID, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.DespatchID, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.DespatchRef, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.DespatchDate, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.CustomerDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.Product, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PalletNumber, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.Quantity, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.MarketDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.ExportPermitNumber, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.Declaration, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.SupplierModuleAliasCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.HPINCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PalletGrowerCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.FacilityDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.ProduceDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PackTypeDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.ProductSizeDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.SupplierDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.HPin, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.MarketerDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.CareOf, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.EntityAddressID, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.SupplierCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PackrunId, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PackrunCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.HandlingUnitCode, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.HandlingUnitDescription, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.TareWeight, " & _
            "dbo.vw_DeclarationOfConformityAvailableMarkets.PackWeight " & _
            "FROM dbo.vw_DeclarationOfConformityAvailableMarkets"

        ' Built once and passed to CreateCommand; this method neither inspects nor alters it.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Any exception from building or executing the command ends up in the Catch below,
        ' including one thrown by CreateCommand before the Using block has a command to dispose.
        Try
            ' execute the sql command and load the resulting DataTable
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, innerJoinClause, outerJoinClause)
                ' Returning from inside Using still disposes cmd once ExecuteDataTable has
                ' returned its table.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Every failure is rethrown as a plain Exception carrying only the original message.
            ' The original type, inner exception and stack trace are not passed on, so callers can
            ' only catch Exception and read Message.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region "constructors"          '=======================================================

    ''' <summary>
    ''' Stores both arguments for later use by ListAsDataTable; neither is checked here, and no
    ''' database work happens until a query method is called.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' Typed filter builder for ListAsDataTable. Each setter records one criterion through
    ''' SetFilter with TABLE_NAME, the column name, its DbType, the value and an operator that
    ''' defaults to "=". In VB the operator is given as the property argument, e.g.
    ''' args.Quantity("&gt;=") = 10 passes "Quantity", DbType.Int32, 10 and "&gt;=". Getters read
    ''' back through GetFilterValue with a type-matched default: 0, "", DateTime.MinValue or 0D.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The column string in RadPropertyKey and in both accessors must be the view spelling
        ''' "OrderID", not the property name "OrderId"; a mismatch between the attribute and the
        ''' accessor strings would key the same filter two ways.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OrderID")> _
        <DisplayName("False")> _
        Public Overloads Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only variant that takes a List(Of Int32) for the OrderID column instead of a
        ''' single value. It passes the property name twice as the last two SetFilter arguments, so
        ''' renaming the property means changing those strings as well.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OrderID")> _
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property


        ''' <summary>
        ''' Same Int32 pattern as OrderId against the "DespatchID" column; DespatchIds below is its
        ''' write-only list counterpart with the same trailing name strings.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchID")> _
        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "DespatchID")> _
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        ''' <summary>
        ''' String filters are sent as DbType.String and pass "" as the read-back default;
        ''' DespatchRef has no list-valued counterpart.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchRef")> _
        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The only DateTime column; it passes DateTime.MinValue as the read-back default and is
        ''' sent as DbType.DateTime.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchDate")> _
        Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DespatchDate through SetDateRange in one call, rather than two
        ''' operator-qualified assignments to DespatchDate. The arguments must be given as fromDate
        ''' then toDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub


        <RadPropertyKey(TABLE_NAME, "CustomerDescription")> _
        Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "Product")> _
        Public Overloads Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "PalletNumber")> _
        Public Overloads Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Int32 like the id columns, but with no list-valued counterpart, so filtering on several
        ''' quantities needs operator-qualified single assignments instead.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Quantity")> _
        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "MarketDescription")> _
        Public Overloads Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "MarketDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "ExportPermitNumber")> _
        Public Overloads Property ExportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ExportPermitNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExportPermitNumber", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "Declaration")> _
        Public Overloads Property Declaration(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Declaration", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Declaration", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "SupplierModuleAliasCode")> _
        Public Overloads Property SupplierModuleAliasCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierModuleAliasCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleAliasCode", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The property is HpinCode but the column key is "HPINCode", in the attribute and in both
        ''' accessors; the HPin property below filters a different column.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "HPINCode")> _
        Public Overloads Property HpinCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HPINCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HPINCode", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "PalletGrowerCode")> _
        Public Overloads Property PalletGrowerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletGrowerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletGrowerCode", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "FacilityDescription")> _
        Public Overloads Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "ProduceDescription")> _
        Public Overloads Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "PackTypeDescription")> _
        Public Overloads Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "ProductSizeDescription")> _
        Public Overloads Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "SupplierDescription")> _
        Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Keeps the mixed-case "HPin" in both the property and the column key; it is unrelated to
        ''' the HPINCode filter above.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "HPin")> _
        Public Overloads Property HPin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HPin", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HPin", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "MarketerDescription")> _
        Public Overloads Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "MarketerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketerDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "CareOf")> _
        Public Overloads Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CareOf", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CareOf", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The column key ends in upper-case "ID", unlike the property; EntityAddressIds below is
        ''' the write-only list form with the same trailing name strings.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "EntityAddressID")> _
        Public Overloads Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "EntityAddressID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "EntityAddressID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "EntityAddressID")> _
        Public WriteOnly Property EntityAddressIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "EntityAddressID", DbType.Int32, value, arithOperator, "EntityAddressIds", "EntityAddressIds")
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "SupplierCode")> _
        Public Overloads Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Both the property and the column keep the lower-case "Id". PackrunIds below is its
        ''' write-only list form.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PackrunId")> _
        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "PackrunId")> _
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "PackrunCode")> _
        Public Overloads Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "HandlingUnitCode")> _
        Public Overloads Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "HandlingUnitDescription")> _
        Public Overloads Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The two weight columns are the only Decimal filters. Each is sent as DbType.Decimal and
        ''' passes 0D as its read-back default.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "TareWeight")> _
        Public Overloads Property TareWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "TareWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TareWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        <RadPropertyKey(TABLE_NAME, "PackWeight")> _
        Public Overloads Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PackWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Starts with no criteria; every filter is added afterwards through the properties or
        ''' DespatchDateRangeSet.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

#Region "field names collection"

    ''' <summary>
    ''' Column-name constants for the view, declared in the same order as the SELECT list and
    ''' ListAsDataTableColumnIndex. Use them instead of string literals so that spelling changes
    ''' stay in one place.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each value is the view column spelling. It differs from the constant name only in case
        ''' for OrderId, DespatchId, HpinCode and EntityAddressId.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const Product As String = "Product"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Quantity As String = "Quantity"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const ExportPermitNumber As String = "ExportPermitNumber"
        Public Const Declaration As String = "Declaration"
        Public Const SupplierModuleAliasCode As String = "SupplierModuleAliasCode"
        Public Const HpinCode As String = "HPINCode"
        Public Const PalletGrowerCode As String = "PalletGrowerCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const HPin As String = "HPin"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const CareOf As String = "CareOf"
        Public Const EntityAddressId As String = "EntityAddressID"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const TareWeight As String = "TareWeight"
        Public Const PackWeight As String = "PackWeight"

        ''' <summary>
        ''' Selects the same thirty columns as ListAsDataTable, but unqualified and with no WHERE
        ''' clause, so on its own it reads every row of the view. The double space after SELECT does
        ''' not affect the query.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderID, DespatchID, DespatchRef, DespatchDate, CustomerDescription, Product, " & _
                    "PalletNumber, Quantity, MarketDescription, ExportPermitNumber, Declaration, SupplierModuleAliasCode, " & _
                    "HPINCode, PalletGrowerCode, FacilityDescription, ProduceDescription, PackTypeDescription, ProductSizeDescription, " & _
                    "SupplierDescription, HPin, MarketerDescription, CareOf, EntityAddressID, SupplierCode, PackrunId, PackrunCode, " & _
                    "HandlingUnitCode, HandlingUnitDescription, TareWeight, PackWeight " & _
                    "FROM dbo.vw_DeclarationOfConformityAvailableMarkets"


        ''' <summary>
        ''' Builds a new array on each call, so a caller that changes its copy does not affect later
        ''' calls. Positions match the enum, e.g. ToArray()(12) is "HPINCode", which lines up with
        ''' ListAsDataTableColumnIndex.HpinCode = 12.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OrderId, DespatchId, DespatchRef, DespatchDate, CustomerDescription, Product, PalletNumber, _
                            Quantity, MarketDescription, ExportPermitNumber, Declaration, SupplierModuleAliasCode, HpinCode, _
                            PalletGrowerCode, FacilityDescription, ProduceDescription, PackTypeDescription, ProductSizeDescription, _
                            SupplierDescription, HPin, MarketerDescription, CareOf, EntityAddressId, SupplierCode, PackrunId, _
                            PackrunCode, HandlingUnitCode, HandlingUnitDescription, TareWeight, PackWeight}

        End Function

    End Class

#End Region

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT list, for reading a row by
    ''' index, e.g. the TareWeight member is 28. Values are explicit, so reordering the members
    ''' changes nothing, but inserting a column into the SELECT means renumbering every later value.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        OrderId = 0
        DespatchId = 1
        DespatchRef = 2
        DespatchDate = 3
        CustomerDescription = 4
        Product = 5
        PalletNumber = 6
        Quantity = 7
        MarketDescription = 8
        ExportPermitNumber = 9
        Declaration = 10
        SupplierModuleAliasCode = 11
        HpinCode = 12
        PalletGrowerCode = 13
        FacilityDescription = 14
        ProduceDescription = 15
        PackTypeDescription = 16
        ProductSizeDescription = 17
        SupplierDescription = 18
        HPin = 19
        MarketerDescription = 20
        CareOf = 21
        ''' <summary>
        ''' Member names follow the property casing, not the column spelling: this is
        ''' EntityAddressId at 22, while the column is EntityAddressID.
        ''' </summary>
        EntityAddressId = 22
        SupplierCode = 23
        PackrunId = 24
        PackrunCode = 25
        HandlingUnitCode = 26
        HandlingUnitDescription = 27
        TareWeight = 28
        ''' <summary>
        ''' PackWeight is the last column at 29, so the SELECT yields thirty values per row.
        ''' </summary>
        PackWeight = 29
    End Enum

End Class
