Option Strict Off
Option Explicit On 

Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Data.Common
Imports System.Data
Imports System.Collections.Generic
Imports System.ComponentModel

<DataContract()> _
Partial Public Class vw_SupplierProductPricingAll

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''This constant holds the table name
    Public Const TABLE_NAME As String = "vw_SupplierProductPricingAll"
    
    ''' <summary>
    ''' Maps a filter property to its view column so that filter expressions can be turned into SQL.
    ''' Only the thirteen scalar properties are mapped. Any other member, including the list setters
    ''' such as ProductIds, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "Supplier"
                Return "Supplier"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "Product"
                Return "Product"
            Case "ProductId"
                Return "ProductId"
            Case "SupplierId"
                Return "SupplierId"
            Case "VarietyId"
                Return "VarietyId"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "GradeId"
                Return "GradeId"
            Case "UnitPrice"
                Return "UnitPrice"
            Case "CustomKey"
                Return "CustomKey"
            Case "Weight"
                Return "Weight"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
	        ' Throwing here stops an unknown member from being turned into a column name that the
	        ' view does not have.
	        Case Else
	            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	    End Select
    End Function
    ''' <summary>
    ''' Returns the type name, vw_SupplierProductPricingAll, rather than anything about the record.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    Public ReadOnly Property TableName() As String
       Get
             Return TABLE_NAME
       End Get
    End Property

    ''' <summary>
    ''' Selects the records that matches the filter conditions, if any, and returns them as a data table
    ''' </summary>
    ''' <param name="filterArgs">The record filtering arguments or null to load all records</param>
    ''' <returns>The DataTable holding the results</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectColumns As String = String.Empty
        Dim distinct As String = String.Empty

        ' The column order here must match ListAsDataTableColumnIndex, FieldNames.ToArray and
        ' OpenRecordSelect. Callers read the DataTable by those indexes, so with thirteen columns
        ' UnitPrice is index 9 and HandlingUnitId is index 12. Adding, removing or moving a column
        ' means changing all four together.
        Dim select_Renamed As String = "SELECT  dbo.vw_SupplierProductPricingAll.Supplier, dbo.vw_SupplierProductPricingAll.SupplierCode, dbo.vw_SupplierProductPricingAll.Product, dbo.vw_SupplierProductPricingAll.ProductId, dbo.vw_SupplierProductPricingAll.SupplierId, dbo.vw_SupplierProductPricingAll.VarietyId, dbo.vw_SupplierProductPricingAll.ProduceId, dbo.vw_SupplierProductPricingAll.ProductSizeId, dbo.vw_SupplierProductPricingAll.GradeId, dbo.vw_SupplierProductPricingAll.UnitPrice, dbo.vw_SupplierProductPricingAll.CustomKey, dbo.vw_SupplierProductPricingAll.Weight, dbo.vw_SupplierProductPricingAll.HandlingUnitId FROM dbo.vw_SupplierProductPricingAll"
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        ' This turns every "Key] IN (" in the built WHERE text into "Key] NOT IN (". A list filter
        ' on a column whose name ends in Key, such as CustomKey, therefore excludes the listed
        ' values. The Id columns end in "Id]" and keep IN. Because this is a plain text replace,
        ' it acts on every match in the whole clause.
        whereSql = whereSql.Replace("Key] IN (", "Key] NOT IN (")

        Dim dataTable As DataTable

        Try

            ' The command uses the instance's system arguments and transaction. The Using block
            ' disposes the command when the block exits, even if the query fails. The DataTable is
            ' a disconnected ADO.NET object, so it stays usable after that.
            Using command As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_Renamed, whereSql, selectColumns, distinct)
                dataTable = ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using

            Return dataTable

        Catch ex As Exception
            ' Callers always receive a plain Exception that carries only the message. The original
            ' exception type is not passed on, so callers cannot catch by type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' The transaction given here is passed to every command this instance builds and runs. Queries
    ''' therefore take part in whatever transaction the caller owns. This class never commits, rolls
    ''' back or disposes it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Arguments to drive the filtering of records that are related to the vw_SupplierProductPricingAll table. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Gets or sets the record filter for the Supplier field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The string data to filter out from the results</value>
        ''' <remarks></remarks>    
        <DisplayName("False")> _
        <RadPropertyKey("vw_SupplierProductPricingAll", "Supplier")> _
        Public Property Supplier(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, String.Empty)
            End Get
            Set(value As String)
                ' String filters are sent as DbType.AnsiString, which is a non-Unicode parameter
                ' type.
                SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the SupplierCode field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The string data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the Product field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The string data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the ProductId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the ProductId column against several ids at once. It targets the same field as
        ''' the scalar ProductId property. It is write-only, so the list cannot be read back through
        ''' this property.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the SupplierId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the SupplierId filter. It targets the same field as the scalar SupplierId
        ''' and is write-only.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the VarietyId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the VarietyId filter. It targets the same field as the scalar VarietyId and
        ''' is write-only.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the ProduceId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProduceId filter. It targets the same field as the scalar ProduceId and
        ''' is write-only.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the ProductSizeId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProductSizeId filter. It targets the same field as the scalar
        ''' ProductSizeId and is write-only.
        ''' </summary>
        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the GradeId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the GradeId filter. It targets the same field as the scalar GradeId and is
        ''' write-only.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the UnitPrice field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The decimal data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property UnitPrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0)
            End Get
            Set(value As Decimal)
                ' UnitPrice and Weight are the only filters sent as DbType.Decimal. All other
                ' numeric fields are Int32.
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the CustomKey field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The string data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property CustomKey(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomKey, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomKey, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the Weight field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The decimal data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the record filter for the HandlingUnitId field
        ''' </summary>    
        ''' <param name="arithOperator">The arithmetic operator used for filtering out the results </param> 
        ''' <value>The integer data to filter out from the results</value>
        ''' <remarks></remarks>    
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the HandlingUnitId filter. It targets the same field as the scalar
        ''' HandlingUnitId and is write-only.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' All the fields as constants for being used in the Data Layer Selection, Insertion 
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class FieldNames

        ''' <summary>
        ''' These values must equal the view's column names exactly. The filter properties and
        ''' GetPropertysFieldName both depend on them.
        ''' </summary>
        Public Const Supplier As String = "Supplier"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const Product As String = "Product"
        Public Const ProductId As String = "ProductId"
        Public Const SupplierId As String = "SupplierId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const GradeId As String = "GradeId"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const CustomKey As String = "CustomKey"
        Public Const Weight As String = "Weight"
        Public Const HandlingUnitId As String = "HandlingUnitId"

        ''' <summary>
        ''' Uses unqualified column names, but in the same order as the SELECT built in
        ''' ListAsDataTable. The column indexes are therefore the same for both.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Supplier, SupplierCode, Product, ProductId, SupplierId, VarietyId, ProduceId, ProductSizeId, GradeId, UnitPrice, CustomKey, Weight, HandlingUnitId FROM dbo.vw_SupplierProductPricingAll"

        ''' <summary>
        ''' Gets a string array suitable for using in a drop down list 
        ''' </summary>
        ''' <returns>An arrray with all the table fields</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()

            ' The array order matches ListAsDataTableColumnIndex, so ToArray()(n) names column n
            ' of the result.
            Return {FieldNames.Supplier, FieldNames.SupplierCode, FieldNames.Product, FieldNames.ProductId, FieldNames.SupplierId, FieldNames.VarietyId, FieldNames.ProduceId, FieldNames.ProductSizeId, FieldNames.GradeId, FieldNames.UnitPrice, FieldNames.CustomKey, FieldNames.Weight, FieldNames.HandlingUnitId}

        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns returned by ListAsDataTable, from Supplier = 0 to
    ''' HandlingUnitId = 12. These values depend on the member order, so a member must not be
    ''' reordered unless the SELECT is changed to match.
    ''' </summary>
    Enum ListAsDataTableColumnIndex As Integer
        Supplier
        SupplierCode
        Product
        ProductId
        SupplierId
        VarietyId
        ProduceId
        ProductSizeId
        GradeId
        UnitPrice
        CustomKey
        Weight
        HandlingUnitId
    End Enum


End Class
