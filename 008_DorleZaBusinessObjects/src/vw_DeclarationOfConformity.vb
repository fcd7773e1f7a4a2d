' Reads the dbo.vw_DeclarationOfConformity view into a DataTable and supplies the typed helpers
' that callers use to filter and read it. A caller builds a FilterArguments, whose properties
' record column filters under TABLE_NAME. The caller then passes it to ListAsDataTable on an
' instance made with the system arguments and transaction. The filters become the WHERE clause,
' and the query runs through the shared data layer on that transaction. FieldNames,
' GetPropertysFieldName and ListAsDataTableColumnIndex all use the view's column names and order,
' so a change to a column must be made in each of them.
Option Explicit On
Option Strict On

Imports System.Runtime.Serialization
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Public Class vw_DeclarationOfConformity


#Region "declarations"

    ''' <summary>
    ''' System Information
    ''' </summary>
    Private mSysArgs As ISystemArguments

    ''' <summary>
    ''' Database Transaction
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' This is the table key passed to every SetFilter, GetFilterValue and SetDateRange call in
    ''' FilterArguments, and TableName also returns it, so filters and queries refer to the same
    ''' name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DeclarationOfConformity"

#End Region

    ''' <summary>
    ''' Maps a member's name to its view column. The mapping is the identity except for DespatchId,
    ''' which returns "DespatchID" to match the column's casing. For example, a MemberInfo named
    ''' "Quantity" gives "Quantity", and one named "DespatchId" gives "DespatchID". Any other name
    ''' throws NotSupportedException, including CustomerDescription, which ListAsDataTable selects.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "DespatchRef"
                Return "DespatchRef"
            Case "DespatchId"
                Return "DespatchID"
            Case "MarketDescription"
                Return "MarketDescription"
            Case "Product"
                Return "Product"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "Quantity"
                Return "Quantity"
            Case "InspectedDate"
                Return "InspectedDate"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "CountUnitsAtPalletLevel"
                Return "CountUnitsAtPalletLevel"
            Case "ImportPermitNumber"
                Return "ImportPermitNumber"
            Case "AdditionalDeclaration"
                Return "AdditionalDeclaration"
            Case "ExpiryDate"
                Return "ExpiryDate"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "LoadInspectionDate"
                Return "LoadInspectionDate"
            Case "ProductId"
                Return "ProductId"
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so an instance of a derived type reports that type's name
    ''' rather than vw_DeclarationOfConformity.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE clause from filterArgs, passes empty ORDER BY and GROUP BY clauses, creates
    ''' the command on the stored system arguments and transaction, and fills a DataTable. The Using
    ''' block disposes the command before the already-filled table is returned.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim result As DataTable
        ' Selects 16 columns. The first 15 are in the same order as ListAsDataTableColumnIndex.
        ' CustomerDescription comes last at index 15 and has no enum member, so read it by name.
        Dim sql As String = "SELECT  dbo.vw_DeclarationOfConformity.DespatchRef, dbo.vw_DeclarationOfConformity.DespatchID, dbo.vw_DeclarationOfConformity.MarketDescription, dbo.vw_DeclarationOfConformity.Product, dbo.vw_DeclarationOfConformity.HandlingUnitCode, dbo.vw_DeclarationOfConformity.Quantity, dbo.vw_DeclarationOfConformity.InspectedDate, dbo.vw_DeclarationOfConformity.TransportCompanyDescription, dbo.vw_DeclarationOfConformity.CountUnitsAtPalletLevel, dbo.vw_DeclarationOfConformity.ImportPermitNumber, dbo.vw_DeclarationOfConformity.AdditionalDeclaration, dbo.vw_DeclarationOfConformity.ExpiryDate, dbo.vw_DeclarationOfConformity.DespatchDate, dbo.vw_DeclarationOfConformity.LoadInspectionDate, dbo.vw_DeclarationOfConformity.ProductId, dbo.vw_DeclarationOfConformity.CustomerDescription FROM dbo.vw_DeclarationOfConformity"
        ' This call sits outside the Try, so an exception raised while building the WHERE clause
        ' reaches the caller unchanged.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The command is tied to mdbTransaction, so the read runs inside whatever transaction
            ' the constructor was given and can see that transaction's uncommitted changes.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return result
        Catch ex As Exception
            ' Any failure in creating or running the command reaches the caller as a plain
            ' Exception that carries only the original message. The original exception type and
            ' stack are not kept as an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored for later. Every ListAsDataTable call uses them, and the constructor
    ''' does no database work.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property records one filter, keyed by TABLE_NAME and a column name. The optional
    ''' arithOperator, "=" by default, is passed to SetFilter as the comparison. Each getter reads
    ''' the stored filter back with a type-specific default argument: "" for strings, 0 for
    ''' integers, DateTime.MinValue for dates and False for Booleans.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' DespatchRef is the only property in this class that has DisplayName and RadPropertyKey
        ''' attributes.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_DeclarationOfConformity", "DespatchRef")>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "DespatchRef", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses the column name "DespatchID", which matches the mapping in GetPropertysFieldName
        ''' and FieldNames.DespatchId.
        ''' </summary>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_DeclarationOfConformity.TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writes a list of IDs against the same DespatchID column as DespatchId. It passes
        ''' "DespatchIds" twice as the extra arguments that the list form of SetFilter takes. It has
        ''' no getter, so the list cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property MarketDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "MarketDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "MarketDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_DeclarationOfConformity.TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InspectedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_DeclarationOfConformity.TABLE_NAME, "InspectedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "InspectedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of an InspectedDate filter in one SetDateRange call, as an alternative
        ''' to setting InspectedDate with a single operator.
        ''' </summary>
        Public Sub InspectedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DeclarationOfConformity.TABLE_NAME, "InspectedDate", fromDate, toDate)
        End Sub

        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "TransportCompanyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Registered as DbType.Boolean, and the getter falls back to False.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_DeclarationOfConformity.TABLE_NAME, "CountUnitsAtPalletLevel", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ImportPermitNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "ImportPermitNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "ImportPermitNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AdditionalDeclaration(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "AdditionalDeclaration", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "AdditionalDeclaration", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Typed as String but registered with DbType.DateTime, so the string is handed to
        ''' SetFilter as a date-time parameter. The getter reads the value back as a string with ""
        ''' as its default.
        ''' </summary>
        Public Property ExpiryDate(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DeclarationOfConformity.TABLE_NAME, "ExpiryDate", "")
            End Get
            Set(value As String)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "ExpiryDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_DeclarationOfConformity.TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of a DespatchDate filter through SetDateRange.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DeclarationOfConformity.TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Public Property LoadInspectionDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_DeclarationOfConformity.TABLE_NAME, "LoadInspectionDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "LoadInspectionDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of a LoadInspectionDate filter through SetDateRange.
        ''' </summary>
        Public Sub LoadInspectionDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DeclarationOfConformity.TABLE_NAME, "LoadInspectionDate", fromDate, toDate)
        End Sub

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_DeclarationOfConformity.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writes a list of product IDs against the ProductId column, passing "ProductIds" as the
        ''' extra names. Like DespatchIds, it is write-only.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DeclarationOfConformity.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds the view's column names as constants so callers can name columns without literal
    ''' strings. DespatchId holds "DespatchID", matching the view's casing.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchId As String = "DespatchID"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const Product As String = "Product"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const Quantity As String = "Quantity"
        Public Const InspectedDate As String = "InspectedDate"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const ImportPermitNumber As String = "ImportPermitNumber"
        Public Const AdditionalDeclaration As String = "AdditionalDeclaration"
        Public Const ExpiryDate As String = "ExpiryDate"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const LoadInspectionDate As String = "LoadInspectionDate"
        Public Const ProductId As String = "ProductId"
        ''' <summary>
        ''' Selects the same 15 columns in the same order as the enum, without the
        ''' dbo.vw_DeclarationOfConformity prefix on each column and without CustomerDescription.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchRef, DespatchID, MarketDescription, Product, HandlingUnitCode, Quantity, InspectedDate, TransportCompanyDescription, CountUnitsAtPalletLevel, ImportPermitNumber, AdditionalDeclaration, ExpiryDate, DespatchDate, LoadInspectionDate, ProductId FROM dbo.vw_DeclarationOfConformity"

        ''' <summary>
        ''' Returns the 15 names in enum order, so ToArray()(i) is the name of the column at
        ''' ListAsDataTableColumnIndex value i. For example, ToArray()(5) is "Quantity".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchRef, DespatchId, MarketDescription, Product, HandlingUnitCode, Quantity, InspectedDate, TransportCompanyDescription, CountUnitsAtPalletLevel, ImportPermitNumber, AdditionalDeclaration, ExpiryDate, DespatchDate, LoadInspectionDate, ProductId}
        End Function
    End Class

#Region "Create Methods and Enums"

    ''' <summary>
    ''' Values are implicit and zero-based, from DespatchRef = 0 to ProductId = 14, and follow the
    ''' select order in ListAsDataTable. For example, row(ListAsDataTableColumnIndex.Quantity) reads
    ''' column 5. Reordering the members or the SQL columns shifts these indexes.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchRef
        DespatchId
        MarketDescription
        Product
        HandlingUnitCode
        Quantity
        InspectedDate
        TransportCompanyDescription
        CountUnitsAtPalletLevel
        ImportPermitNumber
        AdditionalDeclaration
        ExpiryDate
        DespatchDate
        LoadInspectionDate
        ProductId
    End Enum

#End Region

End Class
