' Reads rows from the database view dbo.vw_ImportProductMappingProduct into a DataTable. Its
' columns pair product attributes with a mapping code and an import format id. A caller builds the
' class with system arguments and a transaction, then fills a nested FilterArguments object whose
' properties record column conditions in its base class. It passes that object to ListAsDataTable,
' which can also exclude a list of product ids. The SELECT text, the FieldNames constants,
' GetPropertysFieldName and the ListAsDataTableColumnIndex enum each list the same 23 columns in
' the same order, so a column added or renamed in the view has to be changed in all four together.
Imports System.ComponentModel
Imports Torvovia.Interfaces

''' <summary>
''' Carries the data-contract attribute, but neither field has a DataMember attribute, so a
''' serialized instance records neither the system arguments nor the transaction.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class vw_ImportProductMappingProduct

#Region "Private Variables"

    ''' <summary>
    ''' System arguments handed unchanged to every Torvovia.Core.Data call in ListAsDataTable; only
    ''' the constructor sets this field.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed through unchanged to command creation and execution. This class never
    ''' commits, rolls back or disposes it, so whoever opened it keeps that responsibility.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

#End Region

#Region "Constants"

    ''' <summary>
    ''' View name returned by TableName and used as the table key by every FilterArguments property.
    ''' Stored conditions and the FROM clause therefore refer to the same object.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ImportProductMappingProduct"

    ''' <summary>
    ''' Turns a reflected member name into the view's column name for filter expressions. Most names
    ''' map to themselves. Five differ only in the casing of the trailing ID: a member named BrandId
    ''' yields BrandID, which matches FieldNames.BrandId and the SELECT list. Any member not listed
    ''' throws, including FilterArguments' plural list properties such as ProductIds.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ProductId"
                Return "ProductId"
            Case "Product"
                Return "Product"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "GradeId"
                Return "GradeId"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "PickingMethodId"
                Return "PickingMethodId"
            Case "ProductColourId"
                Return "ProductColourId"
            Case "LabelTypeId"
                ' First of the five cases where property and column casing differ. The returned
                ' spelling must stay identical to FieldNames.LabelTypeId.
                Return "LabelTypeID"
            Case "OrderSizeId"
                Return "OrderSizeID"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "ProductGroupDescription"
                Return "ProductGroupDescription"
            Case "BrandId"
                Return "BrandID"
            Case "StockTakeGroupId"
                Return "StockTakeGroupID"
            Case "ProductFreightCodeId"
                Return "ProductFreightCodeId"
            Case "DownGradeProductId"
                Return "DownGradeProductId"
            Case "ImportProductMappingId"
                Return "ImportProductMappingId"
            Case "MappingCode"
                Return "MappingCode"
            Case "InventoryImportFormatId"
                Return "InventoryImportFormatId"
            ' Reached for any name outside the 23 columns. The message names the member so the
            ' failing property can be found.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Common Data Methods"

    ''' <summary>
    ''' Returns only the runtime type name, never row data or filter state. A derived class would
    ''' therefore report its own name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' Instance accessor for TABLE_NAME, for code that holds an object rather than the type.
    ''' </summary>
    ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Only stores its arguments and opens nothing. Each later ListAsDataTable call on this
    ''' instance reuses the same system arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region


    ''' <summary>
    ''' Returns every view column for rows matching filterArgs, leaving out any row whose ProductId
    ''' is in productIds. The SQL text holds only SELECT and FROM. The WHERE clause comes from
    ''' filterArgs plus the exclusion. No ORDER BY or GROUP BY is added, so row order is whatever
    ''' the database returns. Columns come back in ListAsDataTableColumnIndex order, which callers
    ''' can use to read by position.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, productIds As List(Of Integer)) As DataTable

        ' Both stay empty and are passed to CreateCommand, so this query asks for no sorting and
        ' no grouping.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' Columns are qualified with the dbo view name and listed in the same order as
        ' FieldNames.ToArray and ListAsDataTableColumnIndex. Reordering them here shifts every
        ' index-based read of the returned table.
        Dim sql As String = "" _
            & "SELECT " _
            & " dbo.vw_ImportProductMappingProduct.ProductId" _
            & ", dbo.vw_ImportProductMappingProduct.Product" _
            & ", dbo.vw_ImportProductMappingProduct.HandlingUnitId" _
            & ", dbo.vw_ImportProductMappingProduct.ProductSizeId" _
            & ", dbo.vw_ImportProductMappingProduct.PackTypeId" _
            & ", dbo.vw_ImportProductMappingProduct.VarietyId" _
            & ", dbo.vw_ImportProductMappingProduct.VarietyDescription" _
            & ", dbo.vw_ImportProductMappingProduct.GradeId" _
            & ", dbo.vw_ImportProductMappingProduct.ProduceId" _
            & ", dbo.vw_ImportProductMappingProduct.ProduceDescription" _
            & ", dbo.vw_ImportProductMappingProduct.PickingMethodId" _
            & ", dbo.vw_ImportProductMappingProduct.ProductColourId" _
            & ", dbo.vw_ImportProductMappingProduct.LabelTypeID" _
            & ", dbo.vw_ImportProductMappingProduct.OrderSizeID" _
            & ", dbo.vw_ImportProductMappingProduct.ProductGroupID" _
            & ", dbo.vw_ImportProductMappingProduct.ProductGroupDescription" _
            & ", dbo.vw_ImportProductMappingProduct.BrandID" _
            & ", dbo.vw_ImportProductMappingProduct.StockTakeGroupID" _
            & ", dbo.vw_ImportProductMappingProduct.ProductFreightCodeId" _
            & ", dbo.vw_ImportProductMappingProduct.DownGradeProductId" _
            & ", dbo.vw_ImportProductMappingProduct.ImportProductMappingId" _
            & ", dbo.vw_ImportProductMappingProduct.MappingCode" _
            & ", dbo.vw_ImportProductMappingProduct.InventoryImportFormatId" _
            & " FROM dbo.vw_ImportProductMappingProduct"

        ' filterArgs is used twice: once here to build the WHERE text, and again below, where it
        ' is passed to CreateCommand alongside that text.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' A Nothing list adds no exclusion. A list is joined into the SQL text as comma-separated
        ' literals rather than parameters: {3, 7} becomes NOT IN (3,7).
        If Not productIds Is Nothing Then
            ' A non-empty result from CreateWhereFromArrayList is treated as already holding its
            ' WHERE keyword, so the exclusion is appended with AND. An existing condition followed
            ' by ids {3, 7} ends with AND ProductId NOT IN (3,7).
            If where.Length > 0 Then
                where &= String.Format(" AND ProductId NOT IN ({0})", String.Join(",", productIds.ToArray))
            Else
                ' With no other filters, the exclusion opens the clause itself. Ids {3, 7} give
                ' WHERE ProductId NOT IN (3,7).
                where = String.Format(" WHERE ProductId NOT IN ({0})", String.Join(",", productIds.ToArray))
            End If
        End If
        ' Every step from command creation to execution runs inside this Try, so any failure
        ' reaches the Catch below.
        Try

            ' CreateCommand receives the base SQL, the WHERE text and the empty order and group
            ' parts as separate arguments, together with the filter arguments. The Using block
            ' disposes the command when the method returns.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)

                ' Runs with the same system arguments and transaction that built the command.
                Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

                Return dt

            End Using

        Catch ex As Exception

            ' Any failure is rethrown as a plain System.Exception that carries only the original
            ' message text. Callers can't catch it by its original type or read an inner exception
            ' from it.
            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Typed filter builder for ListAsDataTable. Each property reads or writes its condition
    ''' through the base class, keyed by TABLE_NAME and the matching FieldNames constant. Conditions
    ''' are therefore stored under the view's own spelling, such as LabelTypeID. The optional
    ''' arithOperator defaults to "=" and is passed with the value. Integer id columns also have a
    ''' plural setter that takes a list; those setters have no getter.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' These two attributes appear only on ProductId; no other property here carries any
        ''' attribute.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductId)>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is the fallback given to the base class: 0 for integer
                ' columns and an empty string for text columns.
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Integer columns are registered as DbType.Int32 and text columns as
                ' DbType.String, together with the value and the operator.
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same ProductId column as the single-value property. It hands SetFilter the
        ''' whole list plus two extra strings that repeat the property name. GetPropertysFieldName
        ''' has no case for this name and throws for it.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        ''' <summary>
        ''' Text columns such as Product have no plural list setter; only integer id columns get
        ''' one.
        ''' </summary>
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.Product, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.Product, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as ProductId: a single value is stored for the HandlingUnitId column, and
        ''' reading it back with no filter set gives the fallback 0.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for HandlingUnitId. It writes to the same column key as the single-value
        ''' setter above.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property


        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property


        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property


        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property


        ''' <summary>
        ''' Text filter. Unlike the id columns, VarietyDescription has no list form.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property


        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property


        ''' <summary>
        ''' Text filter for ProduceDescription, stored as DbType.String with an empty-string
        ''' fallback.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PickingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PickingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.PickingMethodId, DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property


        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductColourId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductColourId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductColourId, DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property


        ''' <summary>
        ''' The property is spelled LabelTypeId, but FieldNames.LabelTypeId holds LabelTypeID, so
        ''' the condition is keyed by the view's casing.
        ''' </summary>
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.LabelTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.LabelTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.LabelTypeId, DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property


        ''' <summary>
        ''' Same casing split as LabelTypeId: the condition is stored under the column name
        ''' OrderSizeID.
        ''' </summary>
        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.OrderSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.OrderSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.OrderSizeId, DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property


        ''' <summary>
        ''' Stored under ProductGroupID, whose casing again differs from the property name.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property


        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductGroupDescription, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductGroupDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stored under BrandID; the getter's fallback of 0 applies when no condition is set.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property


        ''' <summary>
        ''' Stored under StockTakeGroupID, the last of the five columns whose spelling ends in ID.
        ''' </summary>
        Public Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.StockTakeGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property StockTakeGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator, "StockTakeGroupIds", "StockTakeGroupIds")
            End Set
        End Property


        Public Property ProductFreightCodeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductFreightCodeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductFreightCodeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator, "ProductFreightCodeIds", "ProductFreightCodeIds")
            End Set
        End Property


        Public Property DownGradeProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.DownGradeProductId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DownGradeProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator, "DownGradeProductIds", "DownGradeProductIds")
            End Set
        End Property


        Public Property ImportProductMappingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ImportProductMappingId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ImportProductMappingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ImportProductMappingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.ImportProductMappingId, DbType.Int32, value, arithOperator, "ImportProductMappingIds", "ImportProductMappingIds")
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the mapping code; the empty-string fallback comes back when no condition
        ''' is set.
        ''' </summary>
        Public Property MappingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.MappingCode, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.MappingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last integer filter; its list form below follows the same pattern as the other id
        ''' columns.
        ''' </summary>
        Public Property InventoryImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.InventoryImportFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.InventoryImportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InventoryImportFormatIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(vw_ImportProductMappingProduct.TABLE_NAME, vw_ImportProductMappingProduct.FieldNames.InventoryImportFormatId, DbType.Int32, value, arithOperator, "InventoryImportFormatIds", "InventoryImportFormatIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names exactly as the view spells them. Five id constants end in ID rather than Id, so
    ''' filters and lookups that use these constants rather than literal names stay consistent with
    ''' the view.
    ''' </summary>
    Public Class FieldNames

        Public Const ProductId As String = "ProductId"
        Public Const Product As String = "Product"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const ProductColourId As String = "ProductColourId"
        ''' <summary>
        ''' The constant is named LabelTypeId but holds LabelTypeID, the same mapping
        ''' GetPropertysFieldName returns.
        ''' </summary>
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const OrderSizeId As String = "OrderSizeID"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const BrandId As String = "BrandID"
        Public Const StockTakeGroupId As String = "StockTakeGroupID"
        Public Const ProductFreightCodeId As String = "ProductFreightCodeId"
        Public Const DownGradeProductId As String = "DownGradeProductId"
        Public Const ImportProductMappingId As String = "ImportProductMappingId"
        Public Const MappingCode As String = "MappingCode"
        Public Const InventoryImportFormatId As String = "InventoryImportFormatId"

        ''' <summary>
        ''' The same 23 columns in the same order as ListAsDataTable's SQL, but unqualified and with
        ''' no WHERE text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeID, OrderSizeID, ProductGroupID, ProductGroupDescription, BrandID, StockTakeGroupID, ProductFreightCodeId, DownGradeProductId, ImportProductMappingId, MappingCode, InventoryImportFormatId FROM dbo.vw_ImportProductMappingProduct"

        ''' <summary>
        ''' Builds a new array on each call, holding the 23 column names in SELECT order. Index i
        ''' names column i of the table ListAsDataTable returns: index 16 is BrandID.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {ProductId _
                , FieldNames.Product _
                , HandlingUnitId _
                , ProductSizeId _
                , PackTypeId _
                , VarietyId _
                , VarietyDescription _
                , GradeId _
                , ProduceId _
                , ProduceDescription _
                , PickingMethodId _
                , ProductColourId _
                , LabelTypeId _
                , OrderSizeId _
                , ProductGroupId _
                , ProductGroupDescription _
                , BrandId _
                , StockTakeGroupId _
                , ProductFreightCodeId _
                , DownGradeProductId _
                , ImportProductMappingId _
                , MappingCode _
                , InventoryImportFormatId _
                }

        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's result, following the SELECT order:
    ''' ProductId is 0, BrandId is 16 and InventoryImportFormatId is 22. Members take implicit
    ''' values, so inserting one anywhere but the end shifts every later index. The SELECT list and
    ''' FieldNames.ToArray must then change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ProductId
        Product
        HandlingUnitId
        ProductSizeId
        PackTypeId
        VarietyId
        VarietyDescription
        GradeId
        ProduceId
        ProduceDescription
        PickingMethodId
        ProductColourId
        ''' <summary>
        ''' Index 12, the thirteenth SELECT column, whose actual name is LabelTypeID.
        ''' </summary>
        LabelTypeId
        OrderSizeId
        ProductGroupId
        ProductGroupDescription
        ''' <summary>
        ''' Index 16, matching FieldNames.ToArray()(16), which is BrandID.
        ''' </summary>
        BrandId
        StockTakeGroupId
        ProductFreightCodeId
        DownGradeProductId
        ImportProductMappingId
        MappingCode
        ''' <summary>
        ''' Last column, index 22, matching the final entry of FieldNames.ToArray.
        ''' </summary>
        InventoryImportFormatId
    End Enum

End Class
