' Reads rows of the database view vw_InwardsPalletListForReturn into a DataTable, with product,
' variety, grade, size, facility, handling unit and status columns for pallets and packs. A caller
' builds a FilterArguments, setting properties that each pass a column name, DbType, value and
' comparison operator to SetFilter. The caller then hands those arguments to ListAsDataTable on an
' instance made with the system arguments and a transaction. ListAsDataTable turns the filter into
' a WHERE clause, builds the command and executes it through the shared Data helpers. FieldNames,
' ToArray and the column-index enum describe the same 24 columns in the same order, and the
' visible-column lists pick subsets of them.
Imports DorleZa.BusinessObjects.Registry
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization

''' <remarks>
''' Database object: vw_InwardsPalletListForReturn
''' </remarks>
<DataContract>
Public Class vw_InwardsPalletListForReturn

    ''' <summary>
    ''' Supplied once by the constructor and handed to every Data helper call in ListAsDataTable;
    ''' nothing in this class changes it afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed through to both command creation and execution, so the query runs within whatever
    ''' transaction the caller gave the constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#Region "FieldNamesAndFilterArguments"


    ''' <summary>
    ''' Maps a property's member name to the view's column name. Most names map to themselves, but
    ''' ProductSize gives "Product Size" and PalletTypeId gives "PalletTypeID", so SQL must be built
    ''' from this result rather than the member name. Any member outside the 24 listed, including
    ''' SysArgs or TableName, throws NotSupportedException instead of returning a value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId
            Case "PalletId" : Return FieldNames.PalletId
            Case "PalletNumber" : Return FieldNames.PalletNumber
            Case "PackId" : Return FieldNames.PackId
            Case "PackNumber" : Return FieldNames.PackNumber
            Case "ProductId" : Return FieldNames.ProductId
            Case "Product" : Return FieldNames.Product
            Case "Count" : Return FieldNames.Count
            Case "VarietyId" : Return FieldNames.VarietyId
            Case "Variety" : Return FieldNames.Variety
            Case "GradeId" : Return FieldNames.GradeId
            Case "Grade" : Return FieldNames.Grade
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "Produce" : Return FieldNames.Produce
            Case "ProductSizeId" : Return FieldNames.ProductSizeId
            Case "ProductSize" : Return FieldNames.ProductSize
            Case "PalletTypeId" : Return FieldNames.PalletTypeId
            Case "PalletType" : Return FieldNames.PalletType
            Case "FacilityId" : Return FieldNames.FacilityId
            Case "Facility" : Return FieldNames.Facility
            Case "HandlingUnitId" : Return FieldNames.HandlingUnitId
            Case "HandlingUnit" : Return FieldNames.HandlingUnit
            Case "PalletStatusId" : Return FieldNames.PalletStatusId
            Case "Status" : Return FieldNames.Status
            Case Else
                ' The message names the offending member, so a failing filter expression can be
                ' traced to the property that caused it.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Passed as the first argument of every filter getter and setter below, and returned by the
    ''' TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsPalletListForReturn"

    ''' <summary>
    ''' Holds the view's actual column names. Where the database spelling has a space or different
    ''' casing, the constant keeps that spelling, so ProductSize holds "Product Size" and must be
    ''' bracketed in SQL.
    ''' </summary>
    Public Class FieldNames

        Public Const InwardsReceiptId As String = "InwardsReceiptId"

        Public Const PalletId As String = "PalletId"

        Public Const PalletNumber As String = "PalletNumber"

        Public Const PackId As String = "PackId"

        Public Const PackNumber As String = "PackNumber"

        Public Const ProductId As String = "ProductId"

        Public Const Product As String = "Product"

        Public Const Count As String = "Count"

        Public Const VarietyId As String = "VarietyId"

        Public Const Variety As String = "Variety"

        Public Const GradeId As String = "GradeId"

        Public Const Grade As String = "Grade"

        Public Const ProduceId As String = "ProduceId"

        Public Const Produce As String = "Produce"

        Public Const ProductSizeId As String = "ProductSizeId"

        ''' <summary>
        ''' The space means hand-written SQL must bracket this as [Product Size], as both SELECT
        ''' statements here do; the same holds for Pallet Type and Handling Unit.
        ''' </summary>
        Public Const ProductSize As String = "Product Size"

        ''' <summary>
        ''' Capital ID follows the view's column spelling; PalletStatusId below keeps the same
        ''' pattern as "PalletStatusID".
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"

        Public Const PalletType As String = "Pallet Type"

        Public Const FacilityId As String = "FacilityId"

        Public Const Facility As String = "Facility"

        Public Const HandlingUnitId As String = "HandlingUnitId"

        Public Const HandlingUnit As String = "Handling Unit"

        Public Const PalletStatusId As String = "PalletStatusID"

        Public Const Status As String = "Status"

        ''' <summary>
        ''' Unqualified form of the same 24-column query that ListAsDataTable builds, in the same
        ''' column order, with the space-containing names bracketed.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PalletId, PalletNumber, PackId, PackNumber, ProductId, Product, Count, VarietyId, Variety, GradeId, Grade, ProduceId, Produce, ProductSizeId, [Product Size], PalletTypeID, [Pallet Type], FacilityId, Facility, HandlingUnitId, [Handling Unit], PalletStatusID, Status FROM dbo.vw_InwardsPalletListForReturn"

        ''' <summary>
        ''' Returns the 24 column names in SELECT order, so position i names the column at index i
        ''' of the query result and agrees with ListAsDataTableColumnIndex. Example: index 15 is
        ''' "Product Size".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
           InwardsReceiptId,
           PalletId,
           PalletNumber,
           PackId,
           PackNumber,
           ProductId,
           Product,
           Count,
           VarietyId,
           Variety,
           GradeId,
           Grade,
           ProduceId,
           Produce,
           ProductSizeId,
           ProductSize,
           PalletTypeId,
           PalletType,
           FacilityId,
           Facility,
           HandlingUnitId,
           HandlingUnit,
           PalletStatusId,
           Status
           }
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable that ListAsDataTable returns, in SELECT
    ''' order: InwardsReceiptId is 0, ProductSizeId 14, ProductSize 15 and Status 23. Reordering the
    ''' SELECT or this enum without the other would make index lookups read the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        InwardsReceiptId
        PalletId
        PalletNumber
        PackId
        PackNumber
        ProductId
        Product
        Count
        VarietyId
        Variety
        GradeId
        Grade
        ProduceId
        Produce
        ProductSizeId
        ProductSize
        PalletTypeId
        PalletType
        FacilityId
        Facility
        HandlingUnitId
        HandlingUnit
        PalletStatusId
        Status
    End Enum

    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each setter passes TABLE_NAME, the database
    ''' column name, a DbType (Int32 for ids and Count, AnsiString for text), the value and the
    ''' operator given in parentheses, which defaults to "=". Example: args.Count("&gt;") = 10
    ''' passes Count, Int32, 10 and "&gt;" to SetFilter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes; the latter
        ''' names the view and the InwardsReceiptId column.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "InwardsReceiptId")>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back under the same table and column keys the setter writes. Integer
                ' columns pass 0 as the third argument and text columns pass an empty string.
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for matching several ids at once. It targets the same column as the
        ''' single-value property and also passes its own plural name twice; each other id column
        ''' repeats this pattern.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' Text columns are sent as AnsiString, a non-Unicode parameter type, rather than
                ' String.
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PackNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Count is a view column filtered as an Int32 like the ids, but unlike them it has no list
        ''' form.
        ''' </summary>
        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Count", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Variety", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Variety", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Grade", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Grade", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property Produce(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Produce", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Produce", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Keys use the spaced column name, matching FieldNames.ProductSize, so any lookup
                ' of this condition must use "Product Size" rather than the property name.
                Return GetFilterValue(TABLE_NAME, "Product Size", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product Size", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The key is "PalletTypeID" with capital ID, the same spelling
                ' GetPropertysFieldName returns for PalletTypeId.
                Return GetFilterValue(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Keys on "PalletTypeID" like the single-value property, while the plural name
                ' passed alongside is spelled PalletTypeIds.
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Pallet Type", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Facility", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Facility", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Handling Unit", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Handling Unit", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses the same capital-ID spelling as PalletTypeID; the Status text property
                ' below is keyed simply as "Status".
                Return GetFilterValue(TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property Status(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Status", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Status", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Returns the runtime type name, so a derived class reports its own name rather than
    ''' vw_InwardsPalletListForReturn.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Exposes the system arguments exactly as the constructor received them.
    ''' </summary>
    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return mSysArgs
        End Get
    End Property

    ''' <summary>
    ''' Runs the view query with the conditions in filterArgs and returns the resulting DataTable,
    ''' whose columns follow the order in ListAsDataTableColumnIndex. The instance's system
    ''' arguments and transaction go to both command creation and execution.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Stays empty, as does groupBy, so this class adds no alternative column list or grouping
        ' of its own to the command.
        Dim selectStatement As String = String.Empty
        Dim whereClause As String = String.Empty
        ' The WHERE clause is derived from the filter conditions before the command is built;
        ' CreateCommand then receives both the clause and filterArgs itself.
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Dim groupBy As String = String.Empty

        ' Each column is qualified with dbo.vw_InwardsPalletListForReturn, and the three names
        ' containing spaces are bracketed so the statement parses. The result columns keep the
        ' view's names, such as "Product Size".
        Dim sql As String = "SELECT  dbo.vw_InwardsPalletListForReturn.InwardsReceiptId, dbo.vw_InwardsPalletListForReturn.PalletId, dbo.vw_InwardsPalletListForReturn.PalletNumber, dbo.vw_InwardsPalletListForReturn.PackId, dbo.vw_InwardsPalletListForReturn.PackNumber, dbo.vw_InwardsPalletListForReturn.ProductId, dbo.vw_InwardsPalletListForReturn.Product, dbo.vw_InwardsPalletListForReturn.Count, dbo.vw_InwardsPalletListForReturn.VarietyId, dbo.vw_InwardsPalletListForReturn.Variety, dbo.vw_InwardsPalletListForReturn.GradeId, dbo.vw_InwardsPalletListForReturn.Grade, dbo.vw_InwardsPalletListForReturn.ProduceId, dbo.vw_InwardsPalletListForReturn.Produce, dbo.vw_InwardsPalletListForReturn.ProductSizeId, dbo.vw_InwardsPalletListForReturn.[Product Size], dbo.vw_InwardsPalletListForReturn.PalletTypeID, dbo.vw_InwardsPalletListForReturn.[Pallet Type], dbo.vw_InwardsPalletListForReturn.FacilityId, dbo.vw_InwardsPalletListForReturn.Facility, dbo.vw_InwardsPalletListForReturn.HandlingUnitId, dbo.vw_InwardsPalletListForReturn.[Handling Unit], dbo.vw_InwardsPalletListForReturn.PalletStatusID, dbo.vw_InwardsPalletListForReturn.Status FROM dbo.vw_InwardsPalletListForReturn"

        Try
            ' The Using block disposes the command once the DataTable has been filled, and also
            ' when execution throws.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, selectStatement, groupBy)

                ' Assigning to the function name sets the return value; control then leaves the
                ' Using and Try blocks normally.
                ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the original message,
            ' with no inner exception attached, so callers must catch Exception rather than a
            ' provider-specific type.
            Throw New Exception(ex.Message)
        End Try


    End Function

#Region "Constructor"

    ''' <summary>
    ''' This object is to be used to list or get particular inwards pallet list for return
    ''' information.  This uses the generic filter arguments to obtain information.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Both values are stored as given and used by every later ListAsDataTable call on this
        ' instance; the constructor opens and checks nothing.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' Returns the 11 column names to show for pallet rows: PalletNumber, Count and the descriptive
    ''' text columns, with none of the id columns. The values use database spellings such as
    ''' "Product Size", so they match the column names in the DataTable that ListAsDataTable
    ''' returns.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
        Return {FieldNames.PalletNumber,
                FieldNames.Product,
                FieldNames.Count,
                FieldNames.Variety,
                FieldNames.Grade,
                FieldNames.ProductSize,
                FieldNames.Facility,
                FieldNames.PalletType,
                FieldNames.Status,
                FieldNames.HandlingUnit,
                FieldNames.Produce
                }
    End Function

    ''' <summary>
    ''' Returns the 8 column names for pack rows. Compared with the pallet list, it adds PackNumber
    ''' and drops PalletNumber, Facility, Pallet Type and Status.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
        Return {
                FieldNames.Product,
                FieldNames.Count,
                FieldNames.Variety,
                FieldNames.Grade,
                FieldNames.ProductSize,
                FieldNames.HandlingUnit,
                FieldNames.Produce,
                FieldNames.PackNumber
                }
    End Function

End Class
