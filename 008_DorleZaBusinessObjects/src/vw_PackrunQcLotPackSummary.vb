' Gives read access to the database view dbo.vw_PackrunQcLotPackSummary, which has four integer
' columns: PackrunId, PalletId, Packs and PackrunQcLotId. A caller builds an instance with system
' arguments and a transaction, sets conditions on the nested FilterArguments, and passes it to
' ListAsDataTable, which returns the matching rows as a DataTable. The column names are repeated
' in the SELECT text, the filter literals, FieldNames, GetPropertysFieldName and the order of
' ListAsDataTableColumnIndex, and all of these must change together.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.Common

<DataContract> _
Public Class vw_PackrunQcLotPackSummary

#Region " Declarations "

   ''' <summary>
   ''' Kept from the constructor and passed unchanged to both Data calls in ListAsDataTable.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   Private mdbTransaction As DbTransaction

   ''' <summary>
   ''' View name; every filter call in the nested FilterArguments passes it first, and TableName
   ''' returns it.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_PackrunQcLotPackSummary"

#End Region

#Region " GetPropertysFieldName "

   ''' <summary>
   ''' return field name for property passed 
   ''' </summary>
   ''' <param name="m">Property as memberinfo</param>
   ''' <returns>String</returns>
   ''' <remarks></remarks>
   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      ' Each of the four property names maps to an identical column name, so "Packs" returns
      ' "Packs". Any other name throws NotSupportedException, including names such as
      ' "CostPerItem" that the other view classes accept.
      Dim name As String = m.Name
      Select Case name
         Case "PackrunId"
            Return "PackrunId"
         Case "PalletId"
            Return "PalletId"
         Case "Packs"
            Return "Packs"
         Case "PackrunQcLotId"
            Return "PackrunQcLotId"
         Case Else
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
      ' Returns the runtime type name, not row or filter data.
      Return Me.GetType.Name
   End Function

#End Region

#Region " TableName "

   Public ReadOnly Property TableName As String
      Get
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
            ' Passes the list to SetFilter under "PackrunId", with the property name twice as the
            ' last two arguments. PalletIds and PackrunQcLotIds follow the same pattern; Packs has
            ' no list form.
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
      System.ComponentModel.Browsable(False)> _
      Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' Reads back the value stored under "PackrunId", with 0 as the default; the getter
            ' does not use arithOperator.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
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
      <System.Runtime.CompilerServices.IndexerName("Packs")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.Packs), _
      System.ComponentModel.Browsable(False)> _
      Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' Packs is Int32 like the id columns, and its getter passes 0 as the GetFilterValue
            ' default. Setting Packs(">") = 0 passes ">" and 0 with DbType.Int32.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "Packs", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "Packs", DbType.Int32, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <param name="value"></param>
      ''' <param name="arithOperator"></param>
      ''' <remarks></remarks>
      Public WriteOnly Property PackrunQcLotIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PackrunQcLotId", DbType.Int32, value, arithOperator, "PackrunQcLotIds", "PackrunQcLotIds")
         End Set
      End Property

      ''' <summary>
      ''' Property
      ''' </summary>
      ''' <value></value>
      ''' <returns></returns>
      ''' <remarks></remarks>
      <System.Runtime.CompilerServices.IndexerName("PackrunQcLotId")> _
      <RadPropertyKey(TABLE_NAME, FieldNames.PackrunQcLotId), _
      System.ComponentModel.Browsable(False)> _
      Public Property PackrunQcLotId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunQcLotId", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "PackrunQcLotId", DbType.Int32, Value, arithOperator)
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

      Dim fieldList As String = String.Empty
      Dim orderBy As String = String.Empty
      Dim dt As DataTable

      ' Selects the four columns, qualified with dbo and the view name, in the order used by
      ' ListAsDataTableColumnIndex and FieldNames.ToArray.
      Dim SQL_SELECT As String = "SELECT  " & _
            "dbo.vw_PackrunQcLotPackSummary.PackrunId, dbo.vw_PackrunQcLotPackSummary.PalletId, dbo.vw_PackrunQcLotPackSummary.Packs, " & _
            "dbo.vw_PackrunQcLotPackSummary.PackrunQcLotId " & _
            "FROM dbo.vw_PackrunQcLotPackSummary"
      ' Built before the Try, so an exception from the WHERE builder keeps its original type
      ' instead of being rewrapped below.
      Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

      Try

         '  execute it

         Using cmd As DbCommand = _
               Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, SQL_SELECT, whereSql, fieldList, orderBy)
            ' The command is disposed when the Using block ends; the filled DataTable goes back to
            ' the caller.
            dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
         End Using

         '  return 

         Return dt

      Catch ex As Exception

         ' Failures from CreateCommand or ExecuteDataTable are rethrown as a plain
         ' System.Exception carrying only the message, with no inner exception.
         Throw New Exception(ex.Message)

      End Try

   End Function

#End Region

#Region " New object instance (With arguments) "

   ''' <summary>
   ''' New instance of the vw_PackrunQcLotPackSummary object
   ''' </summary>
   ''' <param name="sysArgs"></param>
   ''' <remarks></remarks>
   Public Sub New( _
            ByVal sysArgs As ISystemArguments, _
            ByVal transaction As DbTransaction _
                  )
      ' Both arguments are stored as given, with no checks. This is the only constructor, so they
      ' are set before any ListAsDataTable call.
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
      ''' Names match the view's columns exactly, and the RadPropertyKey attributes on the filter
      ''' properties refer to them.
      ''' </summary>
      Public Const PackrunId As String = "PackrunId"
      Public Const PalletId As String = "PalletId"
      Public Const Packs As String = "Packs"
      Public Const PackrunQcLotId As String = "PackrunQcLotId"
      ''' <summary>
      ''' Lists the same four columns in the same order as SQL_SELECT, but unqualified.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT " & _
              " PackrunId, PalletId, Packs, PackrunQcLotId" & _
              " FROM dbo.vw_PackrunQcLotPackSummary"

      ''' <summary>
      ''' Convert Fields to a string array
      ''' </summary>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Public Overloads Shared Function ToArray() As String()
         ' Builds a new four-element array on each call, in column order, so ToArray()(2) is
         ' "Packs".
         Return New String() {PackrunId, PalletId, Packs, PackrunQcLotId}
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
      ''' Ordinals run 0 to 3 in SELECT order, so Packs is 2 and PackrunQcLotId is 3. Inserting a
      ''' member shifts every later index.
      ''' </summary>
      PackrunId
      PalletId
      Packs
      PackrunQcLotId
   End Enum

#End Region

End Class
