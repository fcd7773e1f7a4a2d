' Reads rows of proposed inventory for packruns from the database view
' dbo.vw_PackrunProposedInventory and returns them as a DataTable; the class never writes data.
' The constructor keeps the system arguments and transaction. The caller fills a nested
' FilterArguments object with column conditions and then calls ListAsDataTable. That method turns
' the filter into a where clause, builds a command around a fixed SELECT of 22 view columns and
' executes it under the stored arguments. FieldNames, the ListAsDataTableColumnIndex enum and
' GetPropertysFieldName all describe those same 22 columns in the same order, so changing the
' view's columns means editing every one of them together.
Option Explicit On
Option Infer Off
Imports DorleZa.Interfaces
<System.Runtime.Serialization.DataContract>
Public Class vw_PackrunProposedInventory

   ''' <summary>
   ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
   ''' so each query from this instance runs with the same system arguments.
   ''' </summary>
   Private mSysArgs As Torvovia.Interfaces.ISystemArguments
   ''' <summary>
   ''' The caller's transaction, stored by reference and handed to command creation and execution so
   ''' that reads can take part in that transaction.
   ''' </summary>
   Private mdbTransaction As System.Data.Common.DbTransaction
   ''' <summary>
   ''' Besides naming the view, this constant is the key that every FilterArguments getter, setter
   ''' and RadPropertyKey attribute passes along with the column name, so renaming it changes how
   ''' stored filter values are looked up.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_PackrunProposedInventory"

   ''' <summary>
   ''' Maps a property's member name to its column name for use in filter expressions. Most names
   ''' pass through unchanged; only PackJobId, OrderLineId, PalletTypeId and PackrunId change case
   ''' at the end, e.g. a member named "PackrunId" yields "PackrunID", while "ProductId" stays
   ''' "ProductId" because the column is spelled that way.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
      Select Case m.Name
         Case "PackJobId"
            Return "PackJobID"
         Case "ProposedInventoryGenerated"
            Return "ProposedInventoryGenerated"
         Case "OrderLineId"
            Return "OrderLineID"
         Case "LineNumber"
            Return "LineNumber"
         Case "ProductId"
            Return "ProductId"
         Case "VarietyCode"
            Return "VarietyCode"
         Case "GradeCode"
            Return "GradeCode"
         Case "HandlingUnitCode"
            Return "HandlingUnitCode"
         Case "ProductSizeCode"
            Return "ProductSizeCode"
         Case "BrandCode"
            Return "BrandCode"
         Case "Quantity"
            Return "Quantity"
         Case "PalletTypeId"
            Return "PalletTypeID"
         Case "RequiredPallets"
            Return "RequiredPallets"
         Case "UnitsPerPallet"
            Return "UnitsPerPallet"
         Case "Total"
            Return "Total"
         Case "ProductCode"
            Return "ProductCode"
         Case "ProductDescription"
            Return "ProductDescription"
         Case "VarietyDescription"
            Return "VarietyDescription"
         Case "PackTypeCode"
            Return "PackTypeCode"
         Case "PalletTypeCode"
            Return "PalletTypeCode"
         Case "PalletTypeDescription"
            Return "PalletTypeDescription"
         Case "PackrunId"
            Return "PackrunID"
         ' Any name outside the 22 single-value properties lands here, including the list
         ' properties such as PackJobIds and PackrunIds, which therefore cannot be used in filter
         ' expressions.
         Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select
   End Function

   ''' <summary>
   ''' Uses the runtime type, so a derived class would report its own name rather than
   ''' "vw_PackrunProposedInventory".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Me.GetType().Name
   End Function

   ''' <summary>
   ''' Instance access to TABLE_NAME, for callers that hold an object rather than the type.
   ''' </summary>
   Public ReadOnly Property TableName() As String
      Get
         Return TABLE_NAME
      End Get
   End Property

   ''' <summary>
   ''' Runs the view query restricted by filterArgs and returns every matching row. The steps are to
   ''' build the where text from the filter, let CreateCommand combine the base SQL, where, order
   ''' and group parts with the filter's parameters, and then execute under the stored system
   ''' arguments and transaction.
   ''' </summary>
   Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
      Dim whereClause As String
      ' Order and group text stay empty here, and no parameter lets a caller set them, so this
      ' method never asks for sorting or grouping itself.
      Dim orderBy As String = String.Empty
      Dim groupBy As String = String.Empty
      Dim result As DataTable
      ' The column list matches FieldNames.ToArray and ListAsDataTableColumnIndex in order, which
      ' is what lets the enum values index the result columns; a column added here must be added
      ' to all three.
      Dim sql As String = "SELECT  dbo.vw_PackrunProposedInventory.PackJobID, dbo.vw_PackrunProposedInventory.ProposedInventoryGenerated, dbo.vw_PackrunProposedInventory.OrderLineID, dbo.vw_PackrunProposedInventory.LineNumber, dbo.vw_PackrunProposedInventory.ProductId, dbo.vw_PackrunProposedInventory.VarietyCode, dbo.vw_PackrunProposedInventory.GradeCode, dbo.vw_PackrunProposedInventory.HandlingUnitCode, dbo.vw_PackrunProposedInventory.ProductSizeCode, dbo.vw_PackrunProposedInventory.BrandCode, dbo.vw_PackrunProposedInventory.Quantity, dbo.vw_PackrunProposedInventory.PalletTypeID, dbo.vw_PackrunProposedInventory.RequiredPallets, dbo.vw_PackrunProposedInventory.UnitsPerPallet, dbo.vw_PackrunProposedInventory.Total, dbo.vw_PackrunProposedInventory.ProductCode, dbo.vw_PackrunProposedInventory.ProductDescription, dbo.vw_PackrunProposedInventory.VarietyDescription, dbo.vw_PackrunProposedInventory.PackTypeCode, dbo.vw_PackrunProposedInventory.PalletTypeCode, dbo.vw_PackrunProposedInventory.PalletTypeDescription, dbo.vw_PackrunProposedInventory.PackrunID FROM dbo.vw_PackrunProposedInventory"
      ' The where text is derived before the command exists, and filterArgs is passed to
      ' CreateCommand as well, so the same filter object supplies both the condition text and its
      ' values.
      whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Try
         ' The Using block disposes the command as soon as execution finishes; the DataTable that
         ' was filled stays valid after that and is returned.
         Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
            result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
         End Using
         Return result
      Catch ex As Exception
         Throw
      End Try
   End Function

   ''' <summary>
   ''' Only stores the two arguments; no connection or query is made until ListAsDataTable is
   ''' called.
   ''' </summary>
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
      mSysArgs = sysArgs
      mdbTransaction = transaction
   End Sub

   ''' <summary>
   ''' Each property records one condition on one view column through SetFilter, giving the table
   ''' name, column name, DbType, value and comparison operator. Its getter reads the stored value
   ''' back through GetFilterValue, with a typed default of 0, False, "" or 0D. The optional
   ''' operator defaults to "=", so in VB a caller writes, for example, args.Quantity("&gt;=") =
   ''' 10D.
   ''' </summary>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments

      ''' <summary>
      ''' Only this property carries the RadPropertyKey and DisplayName attributes; the key names
      ''' the same view and column as its SetFilter call.
      ''' </summary>
      <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackJobID")>
      <System.ComponentModel.DisplayName("False")>
      Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Int32
         Get
            ' The third argument is the default value that is returned when no PackJobID filter
            ' has been set.
            Return Me.GetFilterValue(TABLE_NAME, "PackJobID", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' The list variant filters on the same PackJobID column as the single value but passes the
      ''' whole List plus two extra name strings to a separate SetFilter overload. It is write-only,
      ''' so the list cannot be read back from here.
      ''' </summary>
      Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
         Set(ByVal value As List(Of Int32))
            SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
         End Set
      End Property
      ''' <summary>
      ''' A Boolean filter uses DbType.Boolean and defaults to False when unset.
      ''' </summary>
      Public Property ProposedInventoryGenerated(Optional ByVal arithOperator As String = "=") As Boolean
         Get
            Return Me.GetFilterValue(TABLE_NAME, "ProposedInventoryGenerated", False)
         End Get
         Set(ByVal value As Boolean)
            SetFilter(TABLE_NAME, "ProposedInventoryGenerated", DbType.Boolean, value, arithOperator)
         End Set
      End Property
      Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "OrderLineID", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Like PackJobIds, this stores a list of OrderLineID values through the list overload of
      ''' SetFilter.
      ''' </summary>
      Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
         Set(ByVal value As List(Of Int32))
            SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
         End Set
      End Property
      ''' <summary>
      ''' LineNumber is a String with DbType.AnsiString, like every other text column in this class,
      ''' and not a number; its default is "".
      ''' </summary>
      Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "LineNumber", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "LineNumber", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "ProductId", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Of the 22 columns, only the five integer ID columns (PackJobID, OrderLineID, ProductId,
      ''' PalletTypeID and PackrunID) have a list setter like this one.
      ''' </summary>
      Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
         Set(ByVal value As List(Of Int32))
            SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
         End Set
      End Property
      Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "VarietyCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "GradeCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "HandlingUnitCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "ProductSizeCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "BrandCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Quantity is the only Decimal filter; it uses DbType.Decimal and defaults to 0D.
      ''' </summary>
      Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
         Get
            Return Me.GetFilterValue(TABLE_NAME, "Quantity", 0D)
         End Get
         Set(ByVal value As Decimal)
            SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
         End Set
      End Property
      Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "PalletTypeID", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
         Set(ByVal value As List(Of Int32))
            SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
         End Set
      End Property
      Public Property RequiredPallets(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "RequiredPallets", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "RequiredPallets", DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property UnitsPerPallet(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "UnitsPerPallet", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "UnitsPerPallet", DbType.Int32, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Total is filtered as Int32, even though Quantity is Decimal.
      ''' </summary>
      Public Property Total(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "Total", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "Total", DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "ProductCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "ProductDescription", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "VarietyDescription", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "PackTypeCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "PalletTypeCode", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return Me.GetFilterValue(TABLE_NAME, "PalletTypeDescription", "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' PackrunID takes both this single-value filter and the PackrunIds list setter below.
      ''' </summary>
      Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
         Get
            Return Me.GetFilterValue(TABLE_NAME, "PackrunID", 0)
         End Get
         Set(ByVal value As Int32)
            SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
         End Set
      End Property
      ''' <summary>
      ''' Sends a list of PackrunID values through the list overload of SetFilter; the two extra
      ''' strings repeat the property name.
      ''' </summary>
      Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
         Set(ByVal value As List(Of Int32))
            SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
         End Set
      End Property
   End Class

   ''' <summary>
   ''' Column names as constants; each value equals what GetPropertysFieldName returns for the
   ''' property of the same name.
   ''' </summary>
   Public Class FieldNames

      Public Const PackJobId As String = "PackJobID"
      Public Const ProposedInventoryGenerated As String = "ProposedInventoryGenerated"
      Public Const OrderLineId As String = "OrderLineID"
      Public Const LineNumber As String = "LineNumber"
      Public Const ProductId As String = "ProductId"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const GradeCode As String = "GradeCode"
      Public Const HandlingUnitCode As String = "HandlingUnitCode"
      Public Const ProductSizeCode As String = "ProductSizeCode"
      Public Const BrandCode As String = "BrandCode"
      Public Const Quantity As String = "Quantity"
      Public Const PalletTypeId As String = "PalletTypeID"
      Public Const RequiredPallets As String = "RequiredPallets"
      Public Const UnitsPerPallet As String = "UnitsPerPallet"
      Public Const Total As String = "Total"
      Public Const ProductCode As String = "ProductCode"
      Public Const ProductDescription As String = "ProductDescription"
      Public Const VarietyDescription As String = "VarietyDescription"
      Public Const PackTypeCode As String = "PackTypeCode"
      Public Const PalletTypeCode As String = "PalletTypeCode"
      Public Const PalletTypeDescription As String = "PalletTypeDescription"
      Public Const PackrunId As String = "PackrunID"
      ''' <summary>
      ''' The same 22 columns without the view prefix and with no where clause; ListAsDataTable does
      ''' not use this string and builds its own qualified SELECT instead.
      ''' </summary>
      Public Const OpenRecordSelect as string = "SELECT  PackJobID, ProposedInventoryGenerated, OrderLineID, LineNumber, ProductId, VarietyCode, GradeCode, HandlingUnitCode, ProductSizeCode, BrandCode, Quantity, PalletTypeID, RequiredPallets, UnitsPerPallet, Total, ProductCode, ProductDescription, VarietyDescription, PackTypeCode, PalletTypeCode, PalletTypeDescription, PackrunID FROM dbo.vw_PackrunProposedInventory"


      ''' <summary>
      ''' Builds a new array on each call, so callers may change it freely; element i is the name of
      ''' result column i.
      ''' </summary>
      Public shared Function ToArray() As String()
         Return New String(){ PackJobId, ProposedInventoryGenerated, OrderLineId, LineNumber, ProductId, VarietyCode, GradeCode, HandlingUnitCode, ProductSizeCode, BrandCode, Quantity, PalletTypeId, RequiredPallets, UnitsPerPallet, Total, ProductCode, ProductDescription, VarietyDescription, PackTypeCode, PalletTypeCode, PalletTypeDescription, PackrunId }
      End Function
   End Class


   ''' <summary>
   ''' The members take default values 0 to 21 in SELECT order, e.g. Quantity is 10, so
   ''' row(CInt(ListAsDataTableColumnIndex.Quantity)) reads the Quantity column of a ListAsDataTable
   ''' result.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
      PackJobId
      ProposedInventoryGenerated
      OrderLineId
      LineNumber
      ProductId
      VarietyCode
      GradeCode
      HandlingUnitCode
      ProductSizeCode
      BrandCode
      Quantity
      PalletTypeId
      RequiredPallets
      UnitsPerPallet
      Total
      ProductCode
      ProductDescription
      VarietyDescription
      PackTypeCode
      PalletTypeCode
      PalletTypeDescription
      PackrunId
   End Enum

End Class
