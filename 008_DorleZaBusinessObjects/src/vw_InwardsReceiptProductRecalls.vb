' Reads rows of the vw_InwardsReceiptProductRecalls view into a DataTable, filtered by values a
' caller sets on the nested FilterArguments class. A caller constructs the outer class with system
' arguments and a transaction, fills a FilterArguments instance through its per-column properties,
' and passes it to ListAsDataTable, which turns it into a WHERE clause and runs a fixed 25-column
' SELECT. The same column names appear in five places that must stay in step: the SELECT text,
' GetPropertysFieldName, the FilterArguments properties, FieldNames and
' ListAsDataTableColumnIndex. FieldNames and the enum let callers address result columns by name
' or by position without writing literal strings.
Imports Torvovia.Core.Data
Imports System.ComponentModel

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_InwardsReceiptProductRecalls

    ''' <summary>
    ''' System arguments given to the constructor; they are handed unchanged to CreateCommand and
    ''' ExecuteDataTable on every query this instance runs.
    ''' </summary>
    Private mSysArgs as Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed to both data calls, so every query from this
    ''' instance uses the transaction it was built with; nothing in this class commits, rolls back
    ''' or disposes it.
    ''' </summary>
    Private mdbTransaction as Common.DbTransaction

    ''' <summary>
    ''' View name used both in the FROM clause text and as the table key for every filter value that
    ''' FilterArguments stores and reads back.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptProductRecalls"

    ''' <summary>
    ''' Maps a member to the view column it stands for in filter expressions. Each property name
    ''' equals its column name, so every listed case returns the name unchanged; a member not
    ''' listed, for example one named Foo, throws NotSupportedException with that name in the
    ''' message. A new column needs a case here or filters on it fail.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "InwardsReceiptId" : return "InwardsReceiptId"
            Case "IssueNo" : return "IssueNo"
            Case "RecallReceiptNo" : return "RecallReceiptNo"
            Case "SupplierCode" : return "SupplierCode"
            Case "SupplierModuleCode" : return "SupplierModuleCode"
            Case "PlantingCode" : return "PlantingCode"
            Case "RecallDate" : return "RecallDate"
            Case "RecallProduct" : return "RecallProduct"
            Case "EstimatedQuantity" : return "EstimatedQuantity"
            Case "RecallQuantity" : return "RecallQuantity"
            Case "FinalRecall" : return "FinalRecall"
            Case "FillByWeight" : return "FillByWeight"
            Case "HandlingUnitCode" : return "HandlingUnitCode"
            Case "HandlingUnitDescription" : return "HandlingUnitDescription"
            Case "GradeCode" : return "GradeCode"
            Case "GradeDescription" : return "GradeDescription"
            Case "ProduceCode" : return "ProduceCode"
            Case "ProduceDescription" : return "ProduceDescription"
            Case "VarietyCode" : return "VarietyCode"
            Case "VarietyDescription" : return "VarietyDescription"
            Case "ProductSizeCode" : return "ProductSizeCode"
            Case "ProductSizeDescription" : return "ProductSizeDescription"
            Case "SubVarietyCode" : return "SubVarietyCode"
            Case "SubVarietyDescription" : return "SubVarietyDescription"
            Case "RecallProductDescription" : return "RecallProductDescription"
            case else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select 

    End Function

    ''' <summary>
    ''' Returns only the runtime type name, so an instance of this class prints as
    ''' vw_InwardsReceiptProductRecalls; a subclass would report its own name instead.
    ''' </summary>
    Public Overrides Function ToString() As String

        return Me.GetType.Name
        
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs the SELECT for this view and returns the rows as a DataTable. The WHERE
    ''' clause text comes from filterArgs through CreateWhereFromArrayList, and the same filterArgs
    ''' is also passed to CreateCommand together with that text.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Column order here is the order ListAsDataTableColumnIndex numbers from 0 to 24 and the
        ' order FieldNames.ToArray and OpenRecordSelect use; reorder or add a column in all of
        ' them together.
        Dim selectStatement As String = _
            "SELECT  dbo.vw_InwardsReceiptProductRecalls.InwardsReceiptId, dbo.vw_InwardsReceiptProductRecalls.IssueNo, dbo.vw_InwardsReceiptProductRecalls.RecallReceiptNo, dbo.vw_InwardsReceiptProductRecalls.SupplierCode, dbo.vw_InwardsReceiptProductRecalls.SupplierModuleCode, dbo.vw_InwardsReceiptProductRecalls.PlantingCode, dbo.vw_InwardsReceiptProductRecalls.RecallDate, dbo.vw_InwardsReceiptProductRecalls.RecallProduct, dbo.vw_InwardsReceiptProductRecalls.EstimatedQuantity, dbo.vw_InwardsReceiptProductRecalls.RecallQuantity, dbo.vw_InwardsReceiptProductRecalls.FinalRecall, dbo.vw_InwardsReceiptProductRecalls.FillByWeight, dbo.vw_InwardsReceiptProductRecalls.HandlingUnitCode, dbo.vw_InwardsReceiptProductRecalls.HandlingUnitDescription, dbo.vw_InwardsReceiptProductRecalls.GradeCode, dbo.vw_InwardsReceiptProductRecalls.GradeDescription, dbo.vw_InwardsReceiptProductRecalls.ProduceCode, dbo.vw_InwardsReceiptProductRecalls.ProduceDescription, dbo.vw_InwardsReceiptProductRecalls.VarietyCode, dbo.vw_InwardsReceiptProductRecalls.VarietyDescription, dbo.vw_InwardsReceiptProductRecalls.ProductSizeCode, dbo.vw_InwardsReceiptProductRecalls.ProductSizeDescription, dbo.vw_InwardsReceiptProductRecalls.SubVarietyCode, dbo.vw_InwardsReceiptProductRecalls.SubVarietyDescription, dbo.vw_InwardsReceiptProductRecalls.RecallProductDescription " & _ 
             "FROM dbo.vw_InwardsReceiptProductRecalls" 
        ' Built before the Try, so an error while building the WHERE clause reaches the caller
        ' with its own exception type rather than the rewrapped one below.
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs) 
        ' No ORDER BY or GROUP BY is supplied, so row order is whatever the database returns;
        ' callers that need an order must sort the DataTable themselves.
        Dim orderbyClause As String = String.Empty 
        Dim groupbyClause As String = String.Empty 

        Try 
            ' Using disposes the command once ExecuteDataTable has returned or thrown, so no
            ' command object outlives this call.
            Using cmd AS Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, orderbyClause, groupbyClause)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Any failure from building the command or running it is rethrown as a new plain
            ' System.Exception carrying only the message text, so callers see neither the original
            ' exception type nor an inner exception.
            Throw New System.Exception(ex.Message)
        End Try
        
    End Function


    ''' <summary>
    ''' Only stores the two arguments for later queries; nothing is queried or checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs as Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)  
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Filter values keyed by TABLE_NAME and column name, held by the base class. Each setter
    ''' records a value with its DbType and a comparison operator, and each getter reads back from
    ''' the same key, passing a type default. Example: f.RecallQuantity("&gt;=") = 10D records a
    ''' Decimal filter on RecallQuantity with operator &gt;=; the getters never use arithOperator.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "InwardsReceiptId"), System.ComponentModel.DisplayName("False")>
        Public Overloads Property InwardsReceiptId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME,  "InwardsReceiptId", 0)
            End Get
            Set(value As Int32)
                MyBase.SetFilter(TABLE_NAME,  "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the InwardsReceiptId filter: it targets the same column with
        ''' DbType.Int32 and also passes the name InwardsReceiptIds twice to SetFilter. With no
        ''' getter, the list can't be read back through this class.
        ''' </summary>
        Public Overloads WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                MyBase.SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' The string filters from here on share one pattern: the setter records DbType.String with
        ''' the given operator, and the getter passes an empty string as the default.
        ''' </summary>
        Public Overloads Property IssueNo(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "IssueNo", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "IssueNo", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property RecallReceiptNo(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "RecallReceiptNo", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "RecallReceiptNo", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "SupplierCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "SupplierModuleCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "SupplierModuleCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "PlantingCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter passes DateTime.MinValue as the default. A single operator here compares
        ''' against one bound; RecallDateRangeSet sets both ends.
        ''' </summary>
        Public Overloads Property RecallDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME,  "RecallDate", dateTime.MinValue)
            End Get
            Set(value As DateTime)
                MyBase.SetFilter(TABLE_NAME,  "RecallDate", DbType.Datetime, value, arithOperator)
            End Set
         End Property

         ''' <summary>
         ''' Sets a from and to bound on RecallDate through the base SetDateRange; unlike the
         ''' property setters it takes no operator argument.
         ''' </summary>
         Public Sub RecallDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "RecallDate", fromDate, toDate)
        End Sub


        Public Overloads Property RecallProduct(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "RecallProduct", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "RecallProduct", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EstimatedQuantity is filtered as Double while RecallQuantity below is Decimal; keep the
        ''' property type and DbType in step if the view column type changes.
        ''' </summary>
        Public Overloads Property EstimatedQuantity(Optional arithOperator As String = "=") As Double
            Get
                Return Me.GetFilterValue(Of Double)(TABLE_NAME,  "EstimatedQuantity", 0.0)
            End Get
            Set(value As Double)
                MyBase.SetFilter(TABLE_NAME,  "EstimatedQuantity", DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Overloads Property RecallQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME,  "RecallQuantity", 0.0)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(TABLE_NAME,  "RecallQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters pass False as the read default; the setter still accepts an operator,
        ''' with = as the default.
        ''' </summary>
        Public Overloads Property FinalRecall(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME,  "FinalRecall", False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(TABLE_NAME,  "FinalRecall", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property FillByWeight(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME,  "FillByWeight", False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(TABLE_NAME,  "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each code column has a matching description column, and both are filtered as plain
        ''' strings independently of each other.
        ''' </summary>
        Public Overloads Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "HandlingUnitCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "GradeCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "GradeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "GradeDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "GradeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "ProduceCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "ProduceCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "ProduceDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "VarietyCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "VarietyDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "ProductSizeCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "ProductSizeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "ProductSizeDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "ProductSizeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "SubVarietyCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "SubVarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "SubVarietyDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "SubVarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last filter property; its column is the 25th in the SELECT, index 24 in
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Overloads Property RecallProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME,  "RecallProductDescription", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME,  "RecallProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property


    End Class

   ''' <summary>
   ''' String constants for the view's column names, for DataTable column lookups or filter keys
   ''' instead of literals that could drift from the SELECT.
   ''' </summary>
   Public Class FieldNames  

        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const IssueNo As String = "IssueNo"
        Public Const RecallReceiptNo As String = "RecallReceiptNo"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const RecallDate As String = "RecallDate"
        Public Const RecallProduct As String = "RecallProduct"
        Public Const EstimatedQuantity As String = "EstimatedQuantity"
        Public Const RecallQuantity As String = "RecallQuantity"
        Public Const FinalRecall As String = "FinalRecall"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const RecallProductDescription As String = "RecallProductDescription"

        ''' <summary>
        ''' The same 25 columns in the same order as the ListAsDataTable query, written without the
        ''' dbo.vw_InwardsReceiptProductRecalls prefix on each column and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, IssueNo, RecallReceiptNo, SupplierCode, SupplierModuleCode, PlantingCode, RecallDate, RecallProduct, EstimatedQuantity, RecallQuantity, FinalRecall, FillByWeight, HandlingUnitCode, HandlingUnitDescription, GradeCode, GradeDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, SubVarietyCode, SubVarietyDescription, RecallProductDescription FROM dbo.vw_InwardsReceiptProductRecalls"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change it without affecting others;
        ''' element i matches ListAsDataTableColumnIndex value i, for example element 6 is
        ''' RecallDate.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String(){InwardsReceiptId, IssueNo, RecallReceiptNo, SupplierCode, SupplierModuleCode, PlantingCode, RecallDate, RecallProduct, EstimatedQuantity, RecallQuantity, FinalRecall, FillByWeight, HandlingUnitCode, HandlingUnitDescription, GradeCode, GradeDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, SubVarietyCode, SubVarietyDescription, RecallProductDescription}
        End Function

   End Class

   ''' <summary>
   ''' Positions of the columns in the ListAsDataTable SELECT, so
   ''' CInt(ListAsDataTableColumnIndex.RecallQuantity) is 9, the tenth column, and reading a row by
   ''' this index depends on that SELECT order staying unchanged.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex 
        InwardsReceiptId = 0
        IssueNo = 1
        RecallReceiptNo = 2
        SupplierCode = 3
        SupplierModuleCode = 4
        PlantingCode = 5
        RecallDate = 6
        RecallProduct = 7
        EstimatedQuantity = 8
        RecallQuantity = 9
        FinalRecall = 10
        FillByWeight = 11
        HandlingUnitCode = 12
        HandlingUnitDescription = 13
        GradeCode = 14
        GradeDescription = 15
        ProduceCode = 16
        ProduceDescription = 17
        VarietyCode = 18
        VarietyDescription = 19
        ProductSizeCode = 20
        ProductSizeDescription = 21
        SubVarietyCode = 22
        SubVarietyDescription = 23
        ''' <summary>
        ''' Highest index; a column appended to the end of the SELECT would take 25.
        ''' </summary>
        RecallProductDescription = 24
    End Enum

End Class
