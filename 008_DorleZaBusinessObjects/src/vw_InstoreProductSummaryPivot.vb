' Reads rows of the vw_InstoreProductSummaryPivot database view into a DataTable, with optional
' filtering, and holds the column names and positions that callers use to read the result. A
' caller builds the nested FilterArguments by setting typed column properties, each with an
' optional comparison operator. It then passes the filter to ListAsDataTable on an instance
' constructed with system arguments and a transaction. ListAsDataTable turns the filters into
' WHERE text through the Torvovia.Core.Data helpers and runs a fixed 64-column SELECT. FieldNames,
' its ToArray, OpenRecordSelect and the ListAsDataTableColumnIndex enum all list those same
' columns in the SELECT's order, and GetPropertysFieldName maps property names back to column
' names.
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.ServiceModel.Description
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' DataContract marks the class for data contract serialization, but no member here carries
''' DataMember, so a DataContractSerializer writes none of the instance's fields, including the
''' stored system arguments and transaction.
''' </summary>
<DataContract()> _
Public Class vw_InstoreProductSummaryPivot

    ''' <summary>
    ''' System arguments handed to every CreateCommand and ExecuteDataTable call made by
    ''' ListAsDataTable; they are assigned only in the constructor, so an instance always queries
    ''' with the context it was built with.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed alongside mSysArgs to both data helpers, so each query issued through
    ''' this instance runs with whatever transaction the constructor received; like mSysArgs it is
    ''' never reassigned after construction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' View name used by TableName and as the first argument of every SetFilter, GetFilterValue and
    ''' SetDateRange call in FilterArguments, so changing it changes the table each filter entry is
    ''' tagged with, while the SELECT text in ListAsDataTable and OpenRecordSelect spells the view
    ''' name out separately and would not follow.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InstoreProductSummaryPivot"

    ''' <summary>
    ''' Maps a property's member name to the view column it filters on. Every case returns the name
    ''' unchanged except TcEs, which maps to "TCEs" to match the column's casing in the SELECT. A
    ''' MemberInfo for property TcEs yields "TCEs", one for PackDate yields "PackDate", and one for
    ''' any unlisted member, such as ToString, reaches the Throw below. Passing Nothing for m fails
    ''' at m.Name with a NullReferenceException before any matching happens.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim Name As String = m.Name
        ' Select Case compares the strings under the project's Option Compare setting; a new view
        ' column needs a case here as well as entries in the SELECT, FilterArguments, FieldNames,
        ' ToArray and the index enum, or any filter expression naming it throws.
        Select Case Name
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "ReceiptedQuantity"
                Return "ReceiptedQuantity"
            Case "ReceiptedWeight"
                Return "ReceiptedWeight"
            Case "PackrunId"
                Return "PackrunId"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "EndDateTime"
                Return "EndDateTime"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "PalletStatus"
                Return "PalletStatus"
            Case "Quantity"
                Return "Quantity"
            Case "Weight"
                Return "Weight"
            ' The only case whose result differs from its input: the property is cased TcEs while
            ' the view column and both SELECT texts use TCEs.
            Case "TcEs"
                Return "TCEs"
            Case "ProductId"
                Return "ProductId"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "DefaultSalesPrice"
                Return "DefaultSalesPrice"
            Case "PackingCost"
                Return "PackingCost"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "ProductVarietyCode"
                Return "ProductVarietyCode"
            Case "ProductVarietyDescription"
                Return "ProductVarietyDescription"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "BrandCode"
                Return "BrandCode"
            Case "BrandDescription"
                Return "BrandDescription"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "ItemBrandCode"
                Return "ItemBrandCode"
            Case "ItemBrandDescription"
                Return "ItemBrandDescription"
            Case "DefaultValue"
                Return "DefaultValue"
            Case "SeasonCode"
                Return "SeasonCode"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "PackDate"
                Return "PackDate"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "ProductGroupCode"
                Return "ProductGroupCode"
            Case "ProductGroupDescription"
                Return "ProductGroupDescription"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityDescription"
                Return "FacilityDescription"
            Case "InwardsReceiptSupplierCode"
                Return "InwardsReceiptSupplierCode"
            Case "InwardsReceiptSupplierDescription"
                Return "InwardsReceiptSupplierDescription"
            Case "LocationRoomCode"
                Return "LocationRoomCode"
            Case "LocationRoomDescription"
                Return "LocationRoomDescription"
            Case "InwardsReceiptSupplierModuleCode"
                Return "InwardsReceiptSupplierModuleCode"
            Case "InwardsReceiptSupplierModuleDescription"
                Return "InwardsReceiptSupplierModuleDescription"
            Case "InwardsReceiptPlantingId"
                Return "InwardsReceiptPlantingId"
            Case "InwardsReceiptPlantingCode"
                Return "InwardsReceiptPlantingCode"
            Case "ReceiptVarietyCode"
                Return "ReceiptVarietyCode"
            Case "ReceiptVarietyDescription"
                Return "ReceiptVarietyDescription"
            Case "ReceiptSubVarietyCode"
                Return "ReceiptSubVarietyCode"
            Case "ReceiptSubVarietyDescription"
                Return "ReceiptSubVarietyDescription"
        End Select
        ' Reached only when no case matched, so an unmapped property is reported instead of being
        ' turned into a guessed column name; the message quotes the name exactly as m.Name gave
        ' it.
        Throw New NotSupportedException("Using the property '" & Name & "' in filter expressions is not supported.")
    End Function
    ''' <summary>
    ''' Returns the runtime type name, so a derived class would report its own name; neither the
    ''' system arguments nor any filter state appear in the text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    ''' <summary>
    ''' Instance access to TABLE_NAME; it gives the same view name whatever arguments the instance
    ''' was constructed with.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the view query with WHERE text derived from filterArgs and returns the result as a
    ''' DataTable whose columns follow the SELECT below, in the order ListAsDataTableColumnIndex
    ''' numbers them. No ordering or grouping is requested, so the row order is whatever the
    ''' database returns. Any failure while creating or running the command reaches the caller as a
    ''' plain System.Exception carrying only the original message.
    ''' </summary>
    Public Function ListAsDataTable(
     ByVal filterArgs As IFilterArguments) As DataTable

        ' Both stay empty and are passed to CreateCommand unchanged, so this method never asks for
        ' ORDER BY or GROUP BY; a caller wanting sorted rows would sort the returned table.
        Dim orderByFields As String = String.Empty
        Dim groupByFields As String = String.Empty

        ' Lists all 64 view columns, each qualified with dbo and the view name, in the same
        ' sequence as FieldNames.ToArray and the column index enum; inserting or moving a column
        ' here shifts every position after it, so those lists have to change together. TCEs is
        ' spelled in upper case to match the view.
        Dim sqlStatement As String = "SELECT  dbo.vw_InstoreProductSummaryPivot.InwardsReceiptId, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptedDate, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptNumber, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptedQuantity, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptedWeight, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackrunId, " & _
            "dbo.vw_InstoreProductSummaryPivot.StartDateTime, " & _
            "dbo.vw_InstoreProductSummaryPivot.EndDateTime, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackrunCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.PalletNumber, " & _
            "dbo.vw_InstoreProductSummaryPivot.PalletStatus, " & _
            "dbo.vw_InstoreProductSummaryPivot.Quantity, " & _
            "dbo.vw_InstoreProductSummaryPivot.Weight, " & _
            "dbo.vw_InstoreProductSummaryPivot.TCEs, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductId, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.DefaultSalesPrice, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackingCost, " & _
            "dbo.vw_InstoreProductSummaryPivot.GradeCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.GradeDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProduceCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProduceDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductVarietyCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductVarietyDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.VarietyCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.VarietyDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductSizeCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductSizeDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.HandlingUnitCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.HandlingUnitDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.BrandCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.BrandDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.PlantingCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.SupplierModuleCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.SupplierModuleDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.SupplierCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.SupplierDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.ItemBrandCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ItemBrandDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.DefaultValue, " & _
            "dbo.vw_InstoreProductSummaryPivot.SeasonCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.SubVarietyCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.SubVarietyDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackDate, " & _
            "dbo.vw_InstoreProductSummaryPivot.HarvestDate, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductGroupCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ProductGroupDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackTypeCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.PackTypeDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.FacilityCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.FacilityDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptSupplierCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptSupplierDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.LocationRoomCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.LocationRoomDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptSupplierModuleCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptSupplierModuleDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptPlantingId, " & _
            "dbo.vw_InstoreProductSummaryPivot.InwardsReceiptPlantingCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptVarietyCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptVarietyDescription, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptSubVarietyCode, " & _
            "dbo.vw_InstoreProductSummaryPivot.ReceiptSubVarietyDescription " & _
            "FROM dbo.vw_InstoreProductSummaryPivot"

        ' The WHERE text is built from filterArgs before the command exists, and both it and the
        ' same filterArgs go to CreateCommand; because this call sits outside the Try, a failure
        ' here reaches the caller as the helper's own exception rather than the re-wrapped one
        ' below.
        Dim whereString As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Try covers only creating and executing the command, not building the SELECT or WHERE
        ' text.
        Try
            ' The command is created from the instance's system arguments and transaction plus the
            ' SELECT, WHERE and the two empty ORDER BY and GROUP BY texts; the Using block
            ' disposes it whether the method returns the table or throws.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(
              mSysArgs, mdbTransaction, filterArgs, sqlStatement, whereString, orderByFields, groupByFields)
                ' Executes with the same mSysArgs and mdbTransaction the command was created with,
                ' so creation and execution see one matching context.
                Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(
              mSysArgs, mdbTransaction, cmd)
                ' Returning from inside Using still disposes the command before control reaches
                ' the caller.
                Return dt
            End Using
        Catch ex As Exception
            ' Only the message is carried over: the new exception is of type System.Exception with
            ' no InnerException, so a caller cannot catch a more specific type or inspect the
            ' original, and the stack trace starts at this line.
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction used by every later ListAsDataTable call;
    ''' neither is checked here, so an unusable value only shows up when a query runs.
    ''' </summary>
    Public Sub New(
      ByVal sysArgs As ISystemArguments,
     ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ' definition of the filter class.
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each property of this filter class stands for one view column: setting it calls
        ''' SetFilter with the view name, the column name, a DbType, the value and the comparison
        ''' operator, and reading it calls GetFilterValue with a third argument of the property's
        ''' own type. Only InwardsReceiptId carries the RadPropertyKey and DisplayName attributes,
        ''' and its DisplayName is the literal text "False".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "InwardsReceiptId"),
  System.ComponentModel.DisplayName("False")>
        Public Property InwardsReceiptId(
                  Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument is ignored when reading; 0 goes to GetFilterValue as the
                ' third argument, matching the Integer type.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Writing filter.InwardsReceiptId(">") = 100 calls SetFilter with column
                ' "InwardsReceiptId", DbType.Int32, 100 and ">"; leaving the operator out sends
                ' "=".
                SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the same column: SetFilter receives the List(Of Integer) plus
        ''' two extra arguments that are both "InwardsReceiptIds", while the column name stays
        ''' singular. With no getter, a list set here cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(
                  Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        ''' <summary>
        ''' Date filter sent as DbType.DateTime; DateTime.MinValue goes to GetFilterValue as the
        ''' third argument, and the getter ignores the operator as every getter here does.
        ''' </summary>
        Public Property ReceiptedDate(
                  Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "ReceiptedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both bounds to SetDateRange under the ReceiptedDate column without comparing them,
        ''' so a fromDate later than toDate reaches the base class unchanged. Range methods exist
        ''' for five columns only: ReceiptedDate, StartDateTime, EndDateTime, PackDate and
        ''' HarvestDate.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Text columns such as this one are filtered with DbType.AnsiString, a non-Unicode
        ''' parameter type, and "" goes to GetFilterValue as the third argument.
        ''' </summary>
        Public Property InwardsReceiptNumber(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Quantities, weights, prices and TCEs use DbType.Decimal; ReceiptedQuantity("&gt;=") =
        ''' 10D calls SetFilter with column "ReceiptedQuantity", DbType.Decimal, 10 and "&gt;=".
        ''' </summary>
        Public Property ReceiptedQuantity(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceiptedQuantity", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceiptedQuantity", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Decimal pattern as ReceiptedQuantity, with its own column name, so a condition on
        ''' one puts none on the other.
        ''' </summary>
        Public Property ReceiptedWeight(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceiptedWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceiptedWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' An Int32 id like InwardsReceiptId, and one of the four columns that also take a list of
        ''' values through a write-only setter.
        ''' </summary>
        Public Property PackrunId(
                  Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List setter for PackrunId; the four list setters here, all on Int32 id columns, are
        ''' InwardsReceiptIds, PackrunIds, ProductIds and InwardsReceiptPlantingIds, and each passes
        ''' its own plural name twice as the extra arguments.
        ''' </summary>
        Public WriteOnly Property PackrunIds(
                  Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        ''' <summary>
        ''' Uses the same DateTime type and MinValue third argument as ReceiptedDate, and has its
        ''' own range method below.
        ''' </summary>
        Public Property StartDateTime(
                  Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as ReceiptedDateRangeSet, applied to the StartDateTime column.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub
        Public Property EndDateTime(
                  Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' StartDateTime and EndDateTime are separate columns, so a range set here places no
        ''' condition on StartDateTime.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Text filter; the operator string goes to SetFilter exactly as given, so
        ''' PackrunCode("&lt;&gt;") = "A1" sends "&lt;&gt;" without any check in this class.
        ''' </summary>
        Public Property PackrunCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text column filtered like the other codes, with DbType.AnsiString and "" as the getter's
        ''' third argument.
        ''' </summary>
        Public Property PalletNumber(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The status is filtered as plain text; nothing here limits which strings or operators may
        ''' be used.
        ''' </summary>
        Public Property PalletStatus(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletStatus", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletStatus", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter; Quantity("&gt;") = 0D sends 0 and "&gt;", and 0 is also the getter's
        ''' third argument.
        ''' </summary>
        Public Property Quantity(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter with its own column name, independent of ReceiptedWeight.
        ''' </summary>
        Public Property Weight(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Weight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property is cased TcEs, but both accessors use the column name "TCEs", matching the
        ''' SELECT and the value GetPropertysFieldName returns for this property.
        ''' </summary>
        Public Property TcEs(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TCEs", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TCEs", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Int32 id filter with 0 as the getter's third argument; the list form follows.
        ''' </summary>
        Public Property ProductId(
                  Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List setter for ProductId, passing "ProductIds" twice as the extra arguments while the
        ''' column stays "ProductId".
        ''' </summary>
        Public WriteOnly Property ProductIds(
                  Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the product code, separate from the ProductDescription filter below.
        ''' </summary>
        Public Property ProductCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Price column filtered as DbType.Decimal, like PackingCost after it.
        ''' </summary>
        Public Property DefaultSalesPrice(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DefaultSalesPrice", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DefaultSalesPrice", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackingCost(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackingCost", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackingCost", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Code and description columns come in pairs, such as GradeCode and GradeDescription, and
        ''' each member of a pair is filtered on its own column.
        ''' </summary>
        Public Property GradeCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GradeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductVarietyCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductVarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductVarietyDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductVarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' VarietyCode is a different column from ProductVarietyCode, SubVarietyCode and
        ''' ReceiptVarietyCode, and a filter on one leaves the others untouched.
        ''' </summary>
        Public Property VarietyCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' BrandCode and ItemBrandCode are separate columns with separate filters.
        ''' </summary>
        Public Property BrandCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BrandCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BrandDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on PlantingCode; InwardsReceiptPlantingCode further down is a distinct
        ''' column.
        ''' </summary>
        Public Property PlantingCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SupplierCode, SupplierModuleCode and InwardsReceiptSupplierCode are three separate
        ''' columns, each with its own filter property.
        ''' </summary>
        Public Property SupplierCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ItemBrandCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ItemBrandCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ItemBrandCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ItemBrandDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ItemBrandDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ItemBrandDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter with 0 as the getter's third argument, like the other Decimal columns.
        ''' </summary>
        Public Property DefaultValue(
                  Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DefaultValue", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DefaultValue", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on SeasonCode, sent as DbType.AnsiString.
        ''' </summary>
        Public Property SeasonCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeasonCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SeasonCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filter with DbType.DateTime; a range on this column uses PackDateRangeSet below.
        ''' </summary>
        Public Property PackDate(
                  Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sends both bounds for PackDate to SetDateRange unchanged, with no ordering check here.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Date filter; HarvestDate and PackDate are separate columns with separate ranges.
        ''' </summary>
        Public Property HarvestDate(
                  Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as PackDateRangeSet, for the HarvestDate column.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Property ProductGroupCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductGroupDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on FacilityCode; FacilityDescription below filters the matching description
        ''' column.
        ''' </summary>
        Public Property FacilityCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FacilityDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptSupplierCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptSupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptSupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptSupplierDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptSupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptSupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filter on LocationRoomCode, sent as DbType.AnsiString like the other codes.
        ''' </summary>
        Public Property LocationRoomCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LocationRoomCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property LocationRoomDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LocationRoomDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptSupplierModuleCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptSupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptSupplierModuleCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptSupplierModuleDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptSupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptSupplierModuleDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Int32 id filter with 0 as the getter's third argument; the list form directly follows.
        ''' </summary>
        Public Property InwardsReceiptPlantingId(
                  Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptPlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptPlantingId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last of the four list setters, passing "InwardsReceiptPlantingIds" twice while the
        ''' column stays singular.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptPlantingIds(
                  Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptPlantingId", System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptPlantingIds", "InwardsReceiptPlantingIds")
            End Set
        End Property
        Public Property InwardsReceiptPlantingCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptPlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptPlantingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Variety columns prefixed with Receipt are distinct from VarietyCode and SubVarietyCode,
        ''' so each gets its own filter entry.
        ''' </summary>
        Public Property ReceiptVarietyCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReceiptVarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ReceiptVarietyDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReceiptVarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ReceiptSubVarietyCode(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptSubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReceiptSubVarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last filter property; each property passes the same column string in both accessors, so
        ''' adding a column means one new property whose getter and setter use identical names.
        ''' </summary>
        Public Property ReceiptSubVarietyDescription(
                  Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptSubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReceiptSubVarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Adds nothing beyond the base constructor, so a new filter starts with whatever state
        ''' BaseFilterArguments gives it, and each property set afterwards goes through SetFilter or
        ''' SetDateRange.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Column names as constants for reading result columns by name; every value equals its
    ''' constant name except TcEs, whose value is "TCEs".
    ''' </summary>
    Public Class FieldNames
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedQuantity As String = "ReceiptedQuantity"
        Public Const ReceiptedWeight As String = "ReceiptedWeight"
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatus As String = "PalletStatus"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        ''' <summary>
        ''' Value is "TCEs", matching the SELECT, while the constant itself is named TcEs like the
        ''' filter property.
        ''' </summary>
        Public Const TcEs As String = "TCEs"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const DefaultSalesPrice As String = "DefaultSalesPrice"
        Public Const PackingCost As String = "PackingCost"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const ProductVarietyCode As String = "ProductVarietyCode"
        Public Const ProductVarietyDescription As String = "ProductVarietyDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const ItemBrandCode As String = "ItemBrandCode"
        Public Const ItemBrandDescription As String = "ItemBrandDescription"
        Public Const DefaultValue As String = "DefaultValue"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const PackDate As String = "PackDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const InwardsReceiptSupplierCode As String = "InwardsReceiptSupplierCode"
        Public Const InwardsReceiptSupplierDescription As String = "InwardsReceiptSupplierDescription"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const LocationRoomDescription As String = "LocationRoomDescription"
        Public Const InwardsReceiptSupplierModuleCode As String = "InwardsReceiptSupplierModuleCode"
        Public Const InwardsReceiptSupplierModuleDescription As String = "InwardsReceiptSupplierModuleDescription"
        Public Const InwardsReceiptPlantingId As String = "InwardsReceiptPlantingId"
        Public Const InwardsReceiptPlantingCode As String = "InwardsReceiptPlantingCode"
        Public Const ReceiptVarietyCode As String = "ReceiptVarietyCode"
        Public Const ReceiptVarietyDescription As String = "ReceiptVarietyDescription"
        Public Const ReceiptSubVarietyCode As String = "ReceiptSubVarietyCode"
        Public Const ReceiptSubVarietyDescription As String = "ReceiptSubVarietyDescription"
        ''' <summary>
        ''' The same 64 columns in the same order, but unqualified and with no WHERE, ORDER BY or
        ''' GROUP BY; ListAsDataTable does not use this text and builds its own dbo-qualified
        ''' SELECT.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, ReceiptedDate, InwardsReceiptNumber, ReceiptedQuantity, ReceiptedWeight, PackrunId, StartDateTime, EndDateTime, PackrunCode, PalletNumber, PalletStatus, Quantity, Weight, TCEs, ProductId, ProductCode, ProductDescription, DefaultSalesPrice, PackingCost, GradeCode, GradeDescription, ProduceCode, ProduceDescription, ProductVarietyCode, ProductVarietyDescription, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, BrandCode, BrandDescription, PlantingCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, ItemBrandCode, ItemBrandDescription, DefaultValue, SeasonCode, SubVarietyCode, SubVarietyDescription, PackDate, HarvestDate, ProductGroupCode, ProductGroupDescription, PackTypeCode, PackTypeDescription, FacilityCode, FacilityDescription, InwardsReceiptSupplierCode, InwardsReceiptSupplierDescription, LocationRoomCode, LocationRoomDescription, InwardsReceiptSupplierModuleCode, InwardsReceiptSupplierModuleDescription, InwardsReceiptPlantingId, InwardsReceiptPlantingCode, ReceiptVarietyCode, ReceiptVarietyDescription, ReceiptSubVarietyCode, ReceiptSubVarietyDescription FROM dbo.vw_InstoreProductSummaryPivot"
        ''' <summary>
        ''' Builds a new array on every call, so a caller may change it without affecting the
        ''' constants; its 64 names follow the order of ListAsDataTableColumnIndex, so ToArray()(13)
        ''' is "TCEs".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptId, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptedDate, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptNumber, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptedQuantity, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptedWeight, _
  vw_InstoreProductSummaryPivot.FieldNames.PackrunId, _
  vw_InstoreProductSummaryPivot.FieldNames.StartDateTime, _
  vw_InstoreProductSummaryPivot.FieldNames.EndDateTime, _
  vw_InstoreProductSummaryPivot.FieldNames.PackrunCode, _
  vw_InstoreProductSummaryPivot.FieldNames.PalletNumber, _
  vw_InstoreProductSummaryPivot.FieldNames.PalletStatus, _
  vw_InstoreProductSummaryPivot.FieldNames.Quantity, _
  vw_InstoreProductSummaryPivot.FieldNames.Weight, _
  vw_InstoreProductSummaryPivot.FieldNames.TcEs, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductId, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.DefaultSalesPrice, _
  vw_InstoreProductSummaryPivot.FieldNames.PackingCost, _
  vw_InstoreProductSummaryPivot.FieldNames.GradeCode, _
  vw_InstoreProductSummaryPivot.FieldNames.GradeDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.ProduceCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ProduceDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductVarietyCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductVarietyDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.VarietyCode, _
  vw_InstoreProductSummaryPivot.FieldNames.VarietyDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductSizeCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductSizeDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.HandlingUnitCode, _
  vw_InstoreProductSummaryPivot.FieldNames.HandlingUnitDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.BrandCode, _
  vw_InstoreProductSummaryPivot.FieldNames.BrandDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.PlantingCode, _
  vw_InstoreProductSummaryPivot.FieldNames.SupplierModuleCode, _
  vw_InstoreProductSummaryPivot.FieldNames.SupplierModuleDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.SupplierCode, _
  vw_InstoreProductSummaryPivot.FieldNames.SupplierDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.ItemBrandCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ItemBrandDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.DefaultValue, _
  vw_InstoreProductSummaryPivot.FieldNames.SeasonCode, _
  vw_InstoreProductSummaryPivot.FieldNames.SubVarietyCode, _
  vw_InstoreProductSummaryPivot.FieldNames.SubVarietyDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.PackDate, _
  vw_InstoreProductSummaryPivot.FieldNames.HarvestDate, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductGroupCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ProductGroupDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.PackTypeCode, _
  vw_InstoreProductSummaryPivot.FieldNames.PackTypeDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.FacilityCode, _
  vw_InstoreProductSummaryPivot.FieldNames.FacilityDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptSupplierCode, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptSupplierDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.LocationRoomCode, _
  vw_InstoreProductSummaryPivot.FieldNames.LocationRoomDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptSupplierModuleCode, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptSupplierModuleDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptPlantingId, _
  vw_InstoreProductSummaryPivot.FieldNames.InwardsReceiptPlantingCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptVarietyCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptVarietyDescription, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptSubVarietyCode, _
  vw_InstoreProductSummaryPivot.FieldNames.ReceiptSubVarietyDescription}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT;
    ''' row(CInt(ListAsDataTableColumnIndex.Quantity)) reads column 11. The numbers stay correct
    ''' only while the SELECT keeps its current order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' First SELECT column, at position 0.
        ''' </summary>
        InwardsReceiptId = 0
        ReceiptedDate = 1
        InwardsReceiptNumber = 2
        ReceiptedQuantity = 3
        ReceiptedWeight = 4
        PackrunId = 5
        StartDateTime = 6
        EndDateTime = 7
        PackrunCode = 8
        PalletNumber = 9
        PalletStatus = 10
        Quantity = 11
        Weight = 12
        ''' <summary>
        ''' Position 13 holds the column named TCEs in the query.
        ''' </summary>
        TcEs = 13
        ProductId = 14
        ProductCode = 15
        ProductDescription = 16
        DefaultSalesPrice = 17
        PackingCost = 18
        GradeCode = 19
        GradeDescription = 20
        ProduceCode = 21
        ProduceDescription = 22
        ProductVarietyCode = 23
        ProductVarietyDescription = 24
        VarietyCode = 25
        VarietyDescription = 26
        ProductSizeCode = 27
        ProductSizeDescription = 28
        HandlingUnitCode = 29
        HandlingUnitDescription = 30
        BrandCode = 31
        BrandDescription = 32
        PlantingCode = 33
        SupplierModuleCode = 34
        SupplierModuleDescription = 35
        SupplierCode = 36
        SupplierDescription = 37
        ItemBrandCode = 38
        ItemBrandDescription = 39
        ''' <summary>
        ''' Position 40 matches DefaultValue, the forty-first name in both the SELECT and ToArray.
        ''' </summary>
        DefaultValue = 40
        SeasonCode = 41
        SubVarietyCode = 42
        SubVarietyDescription = 43
        PackDate = 44
        HarvestDate = 45
        ProductGroupCode = 46
        ProductGroupDescription = 47
        PackTypeCode = 48
        PackTypeDescription = 49
        FacilityCode = 50
        FacilityDescription = 51
        InwardsReceiptSupplierCode = 52
        InwardsReceiptSupplierDescription = 53
        LocationRoomCode = 54
        LocationRoomDescription = 55
        InwardsReceiptSupplierModuleCode = 56
        InwardsReceiptSupplierModuleDescription = 57
        InwardsReceiptPlantingId = 58
        InwardsReceiptPlantingCode = 59
        ReceiptVarietyCode = 60
        ReceiptVarietyDescription = 61
        ReceiptSubVarietyCode = 62
        ''' <summary>
        ''' The last position is 63, so the enum covers 64 columns, matching the 64 entries in
        ''' ToArray and in the SELECT.
        ''' </summary>
        ReceiptSubVarietyDescription = 63
    End Enum

End Class
