' Gives read access to the database view dbo.vw_PackrunPackagingCosts, whose sixteen columns cover
' packrun, pack, pallet and packaging material identifiers, codes and descriptions, plus Quantity
' and CostPerItem. To query it, a caller first builds an instance with system arguments and a
' transaction, then fills the nested FilterArguments with column conditions and passes it to
' ListAsDataTable. That method joins a fixed SELECT with a WHERE clause built by the Data helper
' and returns the rows as a DataTable. The same column names appear in several places that must
' change together: the SELECT text, the literals in each filter property, the FieldNames
' constants, GetPropertysFieldName and the member order of ListAsDataTableColumnIndex.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.Common

<DataContract> _
Public Class vw_PackrunPackagingCosts

#Region " Declarations "

   ''' <summary>
   ''' System arguments kept from the constructor and passed unchanged as the first argument to
   ''' CreateCommand and ExecuteDataTable in ListAsDataTable.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   ''' <summary>
   ''' Transaction kept from the constructor; ListAsDataTable passes it unchanged to both Data
   ''' calls, so every query on this instance uses the same transaction object.
   ''' </summary>
   Private mdbTransaction As DbTransaction

   ''' <summary>
   ''' View name; every SetFilter and GetFilterValue call in the nested FilterArguments passes it
   ''' first, and the TableName property returns it.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_PackrunPackagingCosts"

#End Region

#Region " GetPropertysFieldName "

   ''' <summary>
   ''' return field name for property passed 
   ''' </summary>
   ''' <param name="m">Property as memberinfo</param>
   ''' <returns>String</returns>
   ''' <remarks></remarks>
   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      ' Maps a property's name to the view column name used in filter expressions. Most names come
      ' back unchanged, but three differ in case: a member named "PackJobId" yields "PackJobID",
      ' PackId yields "PackID" and ProductId yields "ProductID". A name with no Case, such as
      ' "TableName", reaches Case Else and throws NotSupportedException instead of returning a
      ' value.
      Dim name As String = m.Name
      Select Case name
         Case "PackrunId"
            Return "PackrunId"
         ' These three returns keep the upper-case ID spelling that SQL_SELECT, FieldNames and the
         ' filter literals use, so the returned name matches the real column.
         Case "PackJobId"
            Return "PackJobID"
         Case "PackId"
            Return "PackID"
         Case "ProductId"
            Return "ProductID"
         Case "PackNumber"
            Return "PackNumber"
         Case "PalletId"
            Return "PalletId"
         Case "PalletNumber"
            Return "PalletNumber"
         Case "PalletTypeId"
            Return "PalletTypeId"
         Case "PackagingMaterialSetId"
            Return "PackagingMaterialSetId"
         Case "PackagingMaterialSetCode"
            Return "PackagingMaterialSetCode"
         Case "PackagingMaterialSetDescription"
            Return "PackagingMaterialSetDescription"
         Case "Quantity"
            Return "Quantity"
         Case "PackagingMaterialId"
            Return "PackagingMaterialId"
         Case "PackagingMaterialCode"
            Return "PackagingMaterialCode"
         Case "PackagingMaterialDescription"
            Return "PackagingMaterialDescription"
         Case "CostPerItem"
            Return "CostPerItem"
         Case Else
            ' The message embeds the rejected name; for a member named "Foo" it reads "Using the
            ' property 'Foo' in filter expressions is not supported."
            Throw New System.NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
      End Select
   End Function

#End Region

#Region " ToString "

   ''' <summary>
   ''' ToString Method (over-ridden)
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function ToString() As String
      ' Returns the runtime type name rather than any row or filter data, so a derived class would
      ' report its own name.
      Return Me.GetType.Name
   End Function

#End Region

#Region " TableName "

   Public ReadOnly Property TableName As String
      Get
         ' Instance access to the shared constant, giving the same value for every instance.
         Return TABLE_NAME
      End Get
   End Property

#End Region

#Region " ListAsDatatable "

   ''' <summary>
   ''' class used to hold filter arguments for this business object
   ''' </summary>
   ''' <remarks></remarks>
   Public Class FilterArguments
      Inherits BaseFilterArguments

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            ' List form of the PackrunId filter. It passes the whole list to SetFilter under the
            ' column "PackrunId", with the property name given twice as the last two arguments.
            ' Being WriteOnly, the list cannot be read back through this property.
            SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackrunId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId), _
      System.ComponentModel.DisplayName("False")> _
      Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' Reads back whatever is stored under the "PackrunId" column, passing 0 as the default
            ' to GetFilterValue. The getter does not use arithOperator, although the property
            ' takes one.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
         End Get
         Set(ByVal Value As Integer)
            ' Scalar setter; arithOperator defaults to "=". For example, PackrunId(">=") = 100
            ' passes ">=" and 100 with DbType.Int32 for the "PackrunId" column.
            SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            ' The column literal is "PackJobID", matching FieldNames.PackJobId and SQL_SELECT
            ' rather than the property's own spelling; the scalar PackJobId property below reads
            ' and writes the same name.
            SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackJobId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackJobId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackJobID", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            ' Like PackJobIds, this uses the upper-case "PackID" column name; ProductIds likewise
            ' uses "ProductID".
            SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackID", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("ProductId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.ProductId), _
      System.ComponentModel.Browsable(False)> _
      Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "ProductID", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackNumber")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackNumber), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
         Get
            ' String columns pass "" as the GetFilterValue default and DbType.String to SetFilter.
            ' They have no list form.
            Return GetFilterValue(Of String)(TABLE_NAME, "PackNumber", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PackNumber", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PalletId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PalletId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' PalletId uses the column name "PalletId" with a lower-case d, unlike PackID and
            ' ProductID above; the literal must follow FieldNames.PalletId exactly.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PalletNumber")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber), _
      System.ComponentModel.Browsable(False)> _
      Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PalletNumber", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PalletTypeId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackagingMaterialSetIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "PackagingMaterialSetIds", "PackagingMaterialSetIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialSetId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' Each id column here has both a WriteOnly list property and a scalar property, and
            ' both use the same column literal.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialSetId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackagingMaterialSetId", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialSetCode")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetCode), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialSetCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialSetCode", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PackagingMaterialSetCode", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialSetDescription")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetDescription), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialSetDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialSetDescription", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PackagingMaterialSetDescription", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("Quantity")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.Quantity), _
      System.ComponentModel.Browsable(False)> _
      Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
         Get
            ' Quantity is Decimal, so the literal 0 default is widened to Decimal and the setter
            ' passes DbType.Decimal. For example, Quantity(">") = 2.5D sends ">" and 2.5.
            Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
         End Get
         Set(ByVal Value As Decimal)
            SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialCode")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialCode), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialCode", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PackagingMaterialCode", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackagingMaterialDescription")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialDescription), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            ' Code and description columns of a packaging material are plain strings with "" as
            ' their read-back default, like the set code and set description above.
            Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialDescription", "")
         End Get
         Set(ByVal Value As String)
            SetFilter(TABLE_NAME, "PackagingMaterialDescription", DbType.String, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("CostPerItem")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.CostPerItem), _
      System.ComponentModel.Browsable(False)> _
      Public Property CostPerItem(Optional ByVal arithOperator As String = "=") As Decimal
         Get
            Return GetFilterValue(Of Decimal)(TABLE_NAME, "CostPerItem", 0)
         End Get
         Set(ByVal Value As Decimal)
            ' Like Quantity, CostPerItem uses DbType.Decimal. The literal "CostPerItem" must stay
            ' equal to FieldNames.CostPerItem, which the RadPropertyKey attribute on this property
            ' also carries.
            SetFilter(TABLE_NAME, "CostPerItem", DbType.Decimal, Value, arithOperator)
         End Set
      End Property

   End Class


   ''' <summary>
   ''' Returns a data-table for this object
   ''' </summary>
   ''' <param name="filterArgs"></param>
   ''' <remarks></remarks>
   Public Function ListAsDataTable( _
                         ByVal filterArgs As IFilterArguments _
                                   ) As DataTable

      ' fieldList and orderBy are never assigned after this and go to CreateCommand as declared;
      ' nothing in filterArgs reaches them.
      Dim fieldList As String = String.Empty
      Dim orderBy As String = String.Empty
      Dim dt As DataTable

      ' Selects all sixteen columns, each qualified with dbo and the view name, in the same order
      ' as ListAsDataTableColumnIndex and FieldNames.ToArray. Adding, removing or moving a column
      ' means changing all three, plus GetPropertysFieldName.
      Dim SQL_SELECT As String = "SELECT  " & _
            "dbo.vw_PackrunPackagingCosts.PackrunId, dbo.vw_PackrunPackagingCosts.PackJobID, dbo.vw_PackrunPackagingCosts.PackID, dbo.vw_PackrunPackagingCosts.ProductID, " & _
            "dbo.vw_PackrunPackagingCosts.PackNumber, dbo.vw_PackrunPackagingCosts.PalletId, dbo.vw_PackrunPackagingCosts.PalletNumber, dbo.vw_PackrunPackagingCosts.PalletTypeId, " & _
            "dbo.vw_PackrunPackagingCosts.PackagingMaterialSetId, dbo.vw_PackrunPackagingCosts.PackagingMaterialSetCode, dbo.vw_PackrunPackagingCosts.PackagingMaterialSetDescription, " & _
            "dbo.vw_PackrunPackagingCosts.Quantity, dbo.vw_PackrunPackagingCosts.PackagingMaterialId, dbo.vw_PackrunPackagingCosts.PackagingMaterialCode, " & _
            "dbo.vw_PackrunPackagingCosts.PackagingMaterialDescription, dbo.vw_PackrunPackagingCosts.CostPerItem " & _
            "FROM dbo.vw_PackrunPackagingCosts"
      ' The WHERE text is built before the Try. An exception thrown here is therefore not caught
      ' by the Catch below and reaches the caller with its original type.
      Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

      Try

         '  execute it

         Using cmd As DbCommand = _
               Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, SQL_SELECT, whereSql, fieldList, orderBy)
            ' The same system arguments and transaction go to both CreateCommand and
            ' ExecuteDataTable. The Using block disposes the command once the table is filled; the
            ' DataTable itself is returned and not disposed.
            dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
         End Using

         '  return 

         Return dt

      Catch ex As Exception

         ' Any failure inside the Try, whether from CreateCommand or ExecuteDataTable, is rethrown
         ' as a plain System.Exception carrying only the message. Callers therefore cannot catch
         ' it by the original type, and no inner exception is attached.
         Throw New Exception(ex.Message)

      End Try

   End Function

#End Region

#Region " New object instance (With arguments) "

   ''' <summary>
   ''' New instance of the vw_PackrunPackagingCosts object
   ''' </summary>
   ''' <param name="sysArgs"></param>
   ''' <remarks></remarks>
   Public Sub New( _
            ByVal sysArgs As ISystemArguments, _
            ByVal transaction As DbTransaction _
                  )
      ' Both arguments are stored as given, with no checks. This is the only constructor, so every
      ' instance has them in place before ListAsDataTable can run.
      mSysArgs = sysArgs
      mdbTransaction = transaction
   End Sub

#End Region

#Region " Field names enumeration "

   ''' <summary>
   ''' Field names enumeration
   ''' </summary>
   ''' <remarks></remarks>
   Public Class FieldNames
      ''' <summary>
      ''' Column names as the view spells them. PackJobId, PackId and ProductId keep an upper-case
      ''' ID, so FieldNames.PackJobId is "PackJobID". RadPropertyKey attributes on the filter
      ''' properties refer to these constants.
      ''' </summary>
      Public Const PackrunId As String = "PackrunId"
      Public Const PackJobId As String = "PackJobID"
      Public Const PackId As String = "PackID"
      Public Const ProductId As String = "ProductID"
      Public Const PackNumber As String = "PackNumber"
      Public Const PalletId As String = "PalletId"
      Public Const PalletNumber As String = "PalletNumber"
      Public Const PalletTypeId As String = "PalletTypeId"
      Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
      Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
      Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"
      Public Const Quantity As String = "Quantity"
      Public Const PackagingMaterialId As String = "PackagingMaterialId"
      Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
      Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
      Public Const CostPerItem As String = "CostPerItem"
      ''' <summary>
      ''' Lists the same sixteen columns in the same order as SQL_SELECT, but unqualified, from
      ''' dbo.vw_PackrunPackagingCosts.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT " & _
              " PackrunId, PackJobID, PackID, ProductID, PackNumber, " & _
              "PalletId, PalletNumber, PalletTypeId, PackagingMaterialSetId, " & _
              "PackagingMaterialSetCode, PackagingMaterialSetDescription, Quantity, " & _
              "PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, CostPerItem" & _
              " FROM dbo.vw_PackrunPackagingCosts"

      ''' <summary>
      ''' Convert Fields to a string array
      ''' </summary>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Public Overloads Shared Function ToArray() As String()
         ' Builds a new array on each call, in SELECT column order. Its length is 16, ToArray()(0)
         ' is "PackrunId" and ToArray()(11) is "Quantity".
         Return New String() {PackrunId, PackJobId, PackId, ProductId, PackNumber, PalletId, PalletNumber, PalletTypeId, PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, Quantity, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, CostPerItem}
      End Function

   End Class

#End Region

#Region " ColumnIndex enumeration (for DataTables) "

   ''' <summary>
   ''' Column index enumeration 
   ''' for ListAsDatatable
   ''' </summary>
   ''' <remarks></remarks>
   Public Enum ListAsDataTableColumnIndex
      ''' <summary>
      ''' Members take ordinals 0 to 15 in the order of the SELECT columns, so PackrunId is 0,
      ''' Quantity is 11 and CostPerItem is 15. Inserting a member anywhere but the end shifts every
      ''' later index.
      ''' </summary>
      PackrunId
      PackJobId
      PackId
      ProductId
      PackNumber
      PalletId
      PalletNumber
      PalletTypeId
      PackagingMaterialSetId
      PackagingMaterialSetCode
      PackagingMaterialSetDescription
      Quantity
      PackagingMaterialId
      PackagingMaterialCode
      PackagingMaterialDescription
      CostPerItem
   End Enum

#End Region

End Class
