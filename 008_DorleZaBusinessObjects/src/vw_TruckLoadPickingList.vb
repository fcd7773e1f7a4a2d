' Describes the vw_TruckLoadPickingList view and reads its rows into a DataTable. A
' FilterArguments instance collects conditions column by column through its properties, each
' naming the view, the column and a DbType. ListAsDataTable turns those conditions into a WHERE
' clause, adds a truck-loading rule chosen by an application registry setting, and runs the query
' with the system arguments and transaction given to the constructor. FieldNames and
' ListAsDataTableColumnIndex give the column names and their positions in the result, and
' GetPropertysFieldName maps a property name in a filter expression to its column.
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Linq.Expressions
Imports Torvovia.Core.Data

Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.RegistryWrappers
Imports System.Runtime.Serialization
<DataContract()>
Public Class vw_TruckLoadPickingList

   ''' <summary>
   ''' System arguments used by the registry lookup and by command creation and execution in
   ''' ListAsDataTable.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   ''' <summary>
   ''' Transaction passed unchanged to CreateCommand and ExecuteDataTable, so the query runs inside
   ''' whatever transaction the caller supplied.
   ''' </summary>
   Private mdbTransaction As System.Data.Common.DbTransaction
   ''' <summary>
   ''' Table key for every filter condition set in FilterArguments, and the value TableName returns.
   ''' </summary>
   Public Const TABLE_NAME = "vw_TruckLoadPickingList"

   ''' <summary>
   ''' Maps a member's name to the view column it reads, so a filter written against properties
   ''' becomes SQL against columns; for example LoadNumber gives "Load Number" and DespatchId gives
   ''' "DespatchID".
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
      Select Case m.Name
         Case "DespatchDate" : Return vw_TruckLoadPickingList.FieldNames.DespatchDate
         Case "Location" : Return vw_TruckLoadPickingList.FieldNames.Location
         Case "PalletNumber" : Return vw_TruckLoadPickingList.FieldNames.PalletNumber
         Case "LoadNumber" : Return vw_TruckLoadPickingList.FieldNames.LoadNumber
         Case "CustomerCode" : Return vw_TruckLoadPickingList.FieldNames.CustomerCode
         Case "ProductDescription" : Return vw_TruckLoadPickingList.FieldNames.ProductDescription
         Case "Quantity" : Return vw_TruckLoadPickingList.FieldNames.Quantity
         Case "LoadPriority" : Return vw_TruckLoadPickingList.FieldNames.LoadPriority
         Case "LocalTransportCompanyId" : Return vw_TruckLoadPickingList.FieldNames.LocalTransportCompanyId
         Case "PalletStatusId" : Return vw_TruckLoadPickingList.FieldNames.PalletStatusId
         Case "PalletId" : Return vw_TruckLoadPickingList.FieldNames.PalletId
         Case "DespatchId" : Return vw_TruckLoadPickingList.FieldNames.DespatchId
         Case Else
            ' Any name not listed ends the translation with an exception rather than producing a
            ' filter on an unknown column.
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select
   End Function


   ''' <summary>
   ''' Uses the runtime type, so a derived class would report its own name.
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Me.GetType.Name
   End Function

   Public ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property


   ''' <summary>
   ''' Collects filter conditions for this view; each setter records table, column, DbType, value
   ''' and comparison operator, and ListAsDataTable later builds its WHERE clause from them.
   ''' </summary>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments
      Public Sub New()
      End Sub

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "DespatchDate")
      ''' [DespatchDate](Of [DateTime])</summary>
      <System.ComponentModel.DisplayName("False")>
      <RadPropertyKey("vw_TruckLoadPickingList", "DespatchDate")>
      Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
         Get
            ' Reads back the stored value for this column; the arithOperator argument plays no
            ' part on read.
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", Nothing)
         End Get
         Set(value As DateTime)
            ' Stores the value with the given operator, so DespatchDate(">=") = someDate records a
            ' greater-or-equal condition instead of the default equality.
            SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Records a from/to range on DespatchDate in one call instead of two single comparisons.
      ''' </summary>
      Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
         SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
      End Sub

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "Location")
      ''' [Location](Of [String])</summary>
      Public Property Location(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "Location", Nothing)
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "Location", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "PalletNumber")
      ''' [PalletNumber](Of [String])</summary>
      Public Property PalletNumber(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", Nothing)
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "Load Number")
      ''' [Load Number](Of [String])</summary>
      Public Property LoadNumber(Optional arithOperator As String = "=") As String
         Get
            ' The column name contains a space, unlike the property name, so conditions are stored
            ' under "Load Number".
            Return GetFilterValue(Of String)(TABLE_NAME, "Load Number", Nothing)
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "Load Number", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "CustomerCode")
      ''' [CustomerCode](Of [String])</summary>
      Public Property CustomerCode(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", Nothing)
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "CustomerCode", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "ProductDescription")
      ''' [ProductDescription](Of [String])</summary>
      Public Property ProductDescription(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", Nothing)
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "Quantity")
      ''' [Quantity](Of [Int32])</summary>
      Public Property Quantity(Optional arithOperator As String = "=") As Int32
         Get
            Return GetFilterValue(Of Int32)(TABLE_NAME, "Quantity", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "LoadPriority")
      ''' [LoadPriority](Of [Int32])</summary>
      Public Property LoadPriority(Optional arithOperator As String = "=") As Int32
         Get
            Return GetFilterValue(Of Int32)(TABLE_NAME, "LoadPriority", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "LoadPriority", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "LocalTransportCompanyID")
      ''' [LocalTransportCompanyId](Of [Int32])</summary>
      Public Property LocalTransportCompanyId(Optional arithOperator As String = "=") As Int32
         Get
            ' The column is spelled with upper-case ID, and that spelling is the key under which
            ' the value is stored.
            Return GetFilterValue(Of Int32)(TABLE_NAME, "LocalTransportCompanyID", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Write-only list variant on the same column as LocalTransportCompanyId; it takes several
      ''' ids at once and has no getter to read them back.
      ''' </summary>
      Public WriteOnly Property LocalTransportCompanyIds(Optional arithOperator As String = "=") As List(Of Int32)
         Set(value As List(Of Int32))
            ' Passes the list with the same column and DbType, plus the LocalTransportCompanyIds
            ' name twice as the last two arguments to SetFilter.
            SetFilter(TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, value, arithOperator, "LocalTransportCompanyIds", "LocalTransportCompanyIds")
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "PalletStatusId")
      ''' [PalletStatusId](Of [Int32])</summary>
      Public Property PalletStatusId(Optional arithOperator As String = "=") As Int32
         Get
            Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletStatusId", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' List form of PalletStatusId, stored against the same PalletStatusId column.
      ''' </summary>
      Public WriteOnly Property PalletStatusIds(Optional arithOperator As String = "=") As List(Of Int32)
         Set(value As List(Of Int32))
            SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "PalletId")
      ''' [PalletId](Of [Int32])</summary>
      Public Property PalletId(Optional arithOperator As String = "=") As Int32
         Get
            Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletId", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Int32)
         Set(value As List(Of Int32))
            ' Same column as PalletId, but the value is a list and is stored under the PalletIds
            ' name.
            SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
         End Set
      End Property

      ''' <summary>Parameters: ("vw_TruckLoadPickingList", "DespatchID")
      ''' [DespatchId](Of [Int32])</summary>
      Public Property DespatchId(Optional arithOperator As String = "=") As Int32
         Get
            ' Column spelled DespatchID, matching FieldNames.DespatchId.
            Return GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", Nothing)
         End Get
         Set(value As Int32)
            SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' List form of DespatchId, written to the DespatchID column.
      ''' </summary>
      Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Int32)
         Set(value As List(Of Int32))
            SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
         End Set
      End Property


   End Class

   ''' <summary>
   ''' Column names as they appear in the view; LoadNumber, LocalTransportCompanyId and DespatchId
   ''' differ in spelling from their property names.
   ''' </summary>
   Public Class FieldNames

      Public Const DespatchDate = "DespatchDate"
      Public Const Location = "Location"
      Public Const PalletNumber = "PalletNumber"
      Public Const LoadNumber = "Load Number"
      Public Const CustomerCode = "CustomerCode"
      Public Const ProductDescription = "ProductDescription"
      Public Const Quantity = "Quantity"
      Public Const LoadPriority = "LoadPriority"
      Public Const LocalTransportCompanyId = "LocalTransportCompanyID"
      Public Const PalletStatusId = "PalletStatusId"
      Public Const PalletId = "PalletId"
      Public Const DespatchId = "DespatchID"

      ''' <summary>
      ''' Lists the columns in the same order that ListAsDataTableColumnIndex numbers them.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT  DespatchDate, Location, PalletNumber, Load Number, CustomerCode, ProductDescription, Quantity, LoadPriority, LocalTransportCompanyID, PalletStatusId, PalletId, DespatchID FROM dbo.vw_TruckLoadPickingList"

      ''' <summary>
      ''' Returns the twelve column names in select order, so element i matches
      ''' ListAsDataTableColumnIndex value i.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return {DespatchDate, Location, PalletNumber, LoadNumber, CustomerCode, ProductDescription, Quantity, LoadPriority, LocalTransportCompanyId, PalletStatusId, PalletId, DespatchId}
      End Function
   End Class


   ''' <summary>
   ''' Positions of columns in the table ListAsDataTable returns, following the order of its SELECT;
   ''' for example Quantity is column 6 and DespatchId column 11.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
      DespatchDate = 0
      Location = 1
      PalletNumber = 2
      LoadNumber = 3
      CustomerCode = 4
      ProductDescription = 5
      Quantity = 6
      LoadPriority = 7
      LocalTransportCompanyId = 8
      PalletStatusId = 9
      PalletId = 10
      DespatchId = 11
   End Enum

   ''' <summary>
   ''' Builds the SELECT, a WHERE clause from filterArgs, an optional extra rule for truck loading
   ''' and a fixed sort, then returns the result as a DataTable.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
      Dim filter As String = String.Empty
      Dim orderBy As String = String.Empty
      Dim extra As String = String.Empty

      ' Columns are qualified with the view name and [Load Number] is bracketed because of its
      ' space; the order matches ListAsDataTableColumnIndex.
      Dim sql As String = "SELECT  dbo.vw_TruckLoadPickingList.DespatchDate, dbo.vw_TruckLoadPickingList.Location, dbo.vw_TruckLoadPickingList.PalletNumber, dbo.vw_TruckLoadPickingList.[Load Number], dbo.vw_TruckLoadPickingList.CustomerCode, dbo.vw_TruckLoadPickingList.ProductDescription, dbo.vw_TruckLoadPickingList.Quantity, dbo.vw_TruckLoadPickingList.LoadPriority, dbo.vw_TruckLoadPickingList.LocalTransportCompanyID, dbo.vw_TruckLoadPickingList.PalletStatusId, dbo.vw_TruckLoadPickingList.PalletId, dbo.vw_TruckLoadPickingList.DespatchID FROM dbo.vw_TruckLoadPickingList"
      ' Rows come back by despatch date, then load priority, then pallet number.
      orderBy = " ORDER BY DespatchDate, LoadPriority, Palletnumber"
      ' Turns the conditions held in filterArgs into the WHERE text to which the truck-loading
      ' rule below is appended.
      filter = CreateWhereFromArrayList(filterArgs)

      ' The registry setting chooses between hiding already-loaded pallets and allowing a join to
      ' truck-load records.
      If Not Registry.AppReg(mSysArgs).FlexibleTruckLoading Then
         ' Drops any row whose pallet is already recorded in TruckLoadPallet for the same
         ' despatch; for example PalletId 5 on DespatchId 9 disappears once a TruckLoadPallet row
         ' holds 5 and 9.
         filter &= " AND (NOT EXISTS(SELECT        TruckLoadPalletId  FROM            dbo.TruckLoadPallet  WHERE        (PalletId = dbo.vw_TruckLoadPickingList.PalletId) AND (DespatchId = dbo.vw_TruckLoadPickingList.DespatchId)))"
      Else
         ' Joins TruckLoadPallet only when some filter parameter names TruckLoadId, so that a
         ' condition on that field has a table to refer to; FilterArguments in this class has no
         ' such property.
         If filterArgs.FilterParameters.Any(Function(f) f.FieldName = "TruckLoadId") Then
            sql &= " INNER JOIN TruckLoadPallet ON TruckLoadPallet.PalletID = dbo.vw_TruckLoadPickingList.PalletId"
         End If
      End If

      Try
         ' The Using block disposes the command once the DataTable has been filled or an error is
         ' raised.
         Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, sql, filter, orderBy, extra)
            Dim result = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            Return result
         End Using
      Catch ex As Exception
         ' Any failure is rethrown as a new plain Exception that carries only the original
         ' message.
         Throw New Exception(ex.Message)
      End Try

   End Function

   ''' <summary>
   ''' Stores the system arguments and transaction that every later ListAsDataTable call uses.
   ''' </summary>
   Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
      Me.mSysArgs = sysArgs
      Me.mdbTransaction = transaction
   End Sub

End Class
