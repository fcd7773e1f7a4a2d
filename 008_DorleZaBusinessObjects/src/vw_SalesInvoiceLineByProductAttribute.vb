' Exposes the database view vw_SalesInvoiceLineByProductAttribute as a read-only data class.
' Callers fill a nested FilterArguments object and pass it to ListAsDataTable, which builds a
' WHERE clause from the stored filters and returns the matching rows as a DataTable. FieldNames
' holds the view's column names, and GetPropertysFieldName maps filter property names onto those
' columns. The system arguments and transaction given to the constructor are kept in fields and
' passed to both command creation and execution. Column positions in the returned table follow
' ListAsDataTableColumnIndex.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Marked as a data contract, but none of its members carry DataMember, so no values from this
''' class are included when an instance is serialized.
''' </summary>
<DataContract()>
Public Class vw_SalesInvoiceLineByProductAttribute

  ''' <summary>
  ''' Set only by the constructor and passed, together with mdbTransaction, into each
  ''' Torvovia.Core.Data call that ListAsDataTable makes.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Serves as the table key for every filter set through FilterArguments and as the value of
  ''' TableName. It matches the view name without the dbo schema prefix that the SELECT statements
  ''' use.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_SalesInvoiceLineByProductAttribute"

#Region "FilterArguments"

  ''' <summary>
  ''' Each scalar property sets or reads one condition on one view column through the inherited
  ''' SetFilter and GetFilterValue. arithOperator defaults to "=", so for example setting
  ''' GradeId("&gt;") = 3 calls SetFilter with TABLE_NAME, "GradeId", DbType.Int32, 3 and "&gt;".
  ''' </summary>
  Public class FilterArguments
    inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' This is the only filter property with a RadPropertyKey attribute, which pairs this view's
    ''' name with its SalesInvoiceLineID column.
    ''' </summary>
    <DisplayName("False")>
    <RadPropertyKey (TABLE_NAME, FieldNames.SalesInvoiceLineId)>
    public property SalesInvoiceLineId(optional arithOperator as string = "=") as Integer
      get
        ' The trailing 0 is passed to GetFilterValue along with the table and column. The
        ' arithOperator argument is ignored on read, so the getter returns the same result
        ' whatever operator is given.
        Return GetFilterValue (TABLE_NAME, FieldNames.SalesInvoiceLineId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.SalesInvoiceLineId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    ''' <summary>
    ''' Write-only list form: hands the whole list to SetFilter against the same column and DbType
    ''' as the scalar property, adding the property's own name twice as the two extra arguments. The
    ''' other list properties below follow the same pattern.
    ''' </summary>
    Public  WriteOnly Property SalesInvoiceLineIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.SalesInvoiceLineId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "SalesInvoiceLineIds",
                  "SalesInvoiceLineIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property BatchId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.BatchId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.BatchId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property BatchIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.BatchId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "BatchIds",
                  "BatchIds"
                  )
      End Set
    End Property

    ''' <summary>
    ''' Packs has only a scalar filter, with no list-valued counterpart like the other columns.
    ''' </summary>
    <Description("")>
    Public Property Packs(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.Packs, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.Packs, DbType.Int32, Value, arithOperator)
      end Set
    end property

    <Description("")>
    Public Property VarietyId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.VarietyId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property VarietyIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.VarietyId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "VarietyIds",
                  "VarietyIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property GradeId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.GradeId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.GradeId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property GradeIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.GradeId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "GradeIds",
                  "GradeIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property ProduceId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.ProduceId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property ProduceIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.ProduceId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "ProduceIds",
                  "ProduceIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property HandlingUnitId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.HandlingUnitId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property HandlingUnitIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.HandlingUnitId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "HandlingUnitIds",
                  "HandlingUnitIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property PackTypeId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.PackTypeId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property PackTypeIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.PackTypeId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "PackTypeIds",
                  "PackTypeIds"
                  )
      End Set
    End Property

    <Description("")>
    Public Property ProductSizeId(optional arithOperator as string = "=") as integer
      get
        Return GetFilterValue (TABLE_NAME, FieldNames.ProductSizeId, 0)
      end Get
      Set
        SetFilter (TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, Value, arithOperator)
      end Set
    end property

    Public  WriteOnly Property ProductSizeIds(optional arithOperator as string = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter (TABLE_NAME,
                  FieldNames.ProductSizeId,
                  DbType.Int32,
                  value,
                  arithOperator,
                  "ProductSizeIds",
                  "ProductSizeIds"
                  )
      End Set
    End Property

  End Class

#End Region  '   FilterArguments

#Region "FieldNames"

  ''' <summary>
  ''' Column names as they appear in the view. SalesInvoiceLineId differs from its property name
  ''' only by the capital D in ID.
  ''' </summary>
  Public Class FieldNames
    Public Const SalesInvoiceLineId As String = "SalesInvoiceLineID"
    Public Const BatchId As String = "BatchId"
    Public Const Packs As String = "Packs"
    Public Const VarietyId As String = "VarietyId"
    Public Const GradeId As String = "GradeId"
    Public Const ProduceId As String = "ProduceId"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const PackTypeId As String = "PackTypeId"
    Public Const ProductSizeId As String = "ProductSizeId"
    ''' <summary>
    ''' Selects the same nine columns in the same order as ToArray and ListAsDataTableColumnIndex,
    ''' but without qualifying each column with the schema and view name.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceLineID, BatchId, Packs, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId FROM dbo.vw_SalesInvoiceLineByProductAttribute"

    Public Shared Function ToArray() As String()
      ' Order matches ListAsDataTableColumnIndex: for example, element 2 is "Packs", and Packs has
      ' value 2 in the enum.
      Return New String() {SalesInvoiceLineId, BatchId, Packs, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId}
    End Function
  End Class

#End Region

#Region "PropertyFields"


  ''' <summary>
  ''' Translates a member name used in a filter expression into its view column. For example, a
  ''' member named SalesInvoiceLineId gives "SalesInvoiceLineID". Any name outside the nine columns,
  ''' such as TableName, raises NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName( m as system.Reflection.MemberInfo) as String

    SELECT CASE m.Name
      Case "SalesInvoiceLineId" : Return "SalesInvoiceLineID"
      Case "BatchId" : Return "BatchId"
      Case "Packs" : Return "Packs"
      Case "VarietyId" : Return "VarietyId"
      Case "GradeId" : Return "GradeId"
      Case "ProduceId" : Return "ProduceId"
      Case "HandlingUnitId" : Return "HandlingUnitId"
      Case "PackTypeId" : Return "PackTypeId"
      Case "ProductSizeId" : Return "ProductSizeId"
      Case Else 
        throw new NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End SELECT
  End Function

#End Region   '  Property Fields functions

  ''' <summary>
  ''' Returns the runtime type name, which for this class equals TABLE_NAME; a derived type would
  ''' report its own name instead.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public readonly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property


#Region "ListAsDataTable"

  '''<summary>Returns the selected records as a datatable.</summary>
  '''<remarks>Readonly method, so will be run without transaction.</remarks>
  Public Function ListAsDataTable  ( ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    ' Both strings stay empty and are passed to CreateCommand as the order-by and group-by parts.
    Dim orderbyString As String    = string.Empty
    Dim groupByString As String    = string.Empty
    Dim whereClause AS String 
    ' Columns are qualified with schema and view name and listed in the order of
    ' ListAsDataTableColumnIndex. Column 0 of the result is therefore SalesInvoiceLineID and
    ' column 8 is ProductSizeId.
    Dim selectStatement as String  = "SELECT  " & 
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.SalesInvoiceLineID, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.BatchId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.Packs, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.VarietyId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.GradeId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.ProduceId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.HandlingUnitId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.PackTypeId, " &
                                     "dbo.vw_SalesInvoiceLineByProductAttribute.ProductSizeId " & 
                                     "FROM dbo.vw_SalesInvoiceLineByProductAttribute"
    ' The clause text comes solely from filterArgs, and the same filterArgs object is also handed
    ' to CreateCommand.
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Try
      ' The Using block disposes the command once ExecuteDataTable returns or throws. Both calls
      ' receive the stored transaction, which is Nothing if the constructor was given none.
      Using sqlComm as DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, 
        								         whereClause, orderbyString, groupByString)
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlComm)
      end using
    Catch Exp  As Exception
      ' Any failure reaches the caller as a plain Exception carrying only the original message, so
      ' callers cannot catch by the original exception type.
      Throw new Exception(Exp.Message)
    End Try

  End Function

#End Region

  '''<summary>instantiates this table class given arguments and transaction</summary> 
  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    ' Only stores both arguments and opens nothing. ListAsDataTable is the one method that reads
    ' them.
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub


#Region "List As DataTable"

  ''' <summary>
  ''' Column positions in the DataTable from ListAsDataTable, matching its SELECT list. For example,
  ''' GradeId = 4 is the fifth selected column, GradeId, and ProductSizeId = 8 is the last.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    SalesInvoiceLineId = 0
    BatchId = 1
    Packs = 2
    VarietyId = 3
    GradeId = 4
    ProduceId = 5
    HandlingUnitId = 6
    PackTypeId = 7
    ProductSizeId = 8

  End Enum

#End Region

End Class
