' Reads rows from the database view dbo.vw_OrderReconciliation into a DataTable and lets callers
' narrow the read with typed filters. A caller creates an instance with the system arguments and a
' transaction, fills a FilterArguments by setting its properties, and passes it to
' ListAsDataTable. Each setter records a column, a DbType, a value and a comparison operator
' through the inherited SetFilter. ListAsDataTable turns those recorded filters into a WHERE
' clause, then builds and runs one command. FieldNames holds the view's column names, which every
' filter setter and GetPropertysFieldName use, and ListAsDataTableColumnIndex gives each column's
' position in the result. The SELECT text, OpenRecordSelect, FieldNames.ToArray and the enum all
' list the same 43 columns in the same order, so a change to the view's columns must be made in
' all of them and in the Select Case.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common

''' <summary>
''' The DataContract attribute opts the class into DataContractSerializer. No member here is marked
''' DataMember, so neither the system arguments nor the transaction travel with a serialized
''' instance.
''' </summary>
<DataContract>
Public Class vw_OrderReconciliation

#Region " Declarations "

    ''' <summary>
    ''' System arguments passed unchanged to both CreateCommand and ExecuteDataTable on every query.
    ''' Only the constructor sets this field.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Every query from this instance is issued with this same transaction object, because it is
    ''' fixed at construction and never replaced.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view's name, used as the table key in every FilterArguments call and returned by
    ''' TableName. The SELECT strings spell the view out separately, so a rename has to touch both
    ''' this constant and those strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderReconciliation"

    ''' <summary>
    ''' Maps a member's name to the view column that FieldNames holds for it; the exception text
    ''' ties this to filter expressions. For a member named BrandId it returns BrandID, and for
    ''' PalletId it returns PalletID, because those constants differ in case from the property
    ''' names. Any name not listed throws NotSupportedException carrying that name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only m.Name is compared. The member's declaring type is never checked, so any member
        ' with one of these names maps the same way.
        Select Case m.Name
            Case "ProductId" : Return FieldNames.ProductId
            Case "PackStatusId" : Return FieldNames.PackStatusId
            Case "FacilityId" : Return FieldNames.FacilityId
            Case "PackedOnDate" : Return FieldNames.PackedOnDate
            Case "HarvestDate" : Return FieldNames.HarvestDate
            Case "VarietyId" : Return FieldNames.VarietyId
            Case "GradeId" : Return FieldNames.GradeId
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "HandlingUnitId" : Return FieldNames.HandlingUnitId
            Case "PackTypeId" : Return FieldNames.PackTypeId
            Case "ProductSizeId" : Return FieldNames.ProductSizeId
            Case "PickingMethodId" : Return FieldNames.PickingMethodId
            Case "ProductColourId" : Return FieldNames.ProductColourId
            Case "BrandId" : Return FieldNames.BrandId
            Case "SpecWeight" : Return FieldNames.SpecWeight
            Case "OrderedQuantity" : Return FieldNames.OrderedQuantity
            Case "OrderedKgs" : Return FieldNames.OrderedKgs
            Case "InstoreQuantity" : Return FieldNames.InstoreQuantity
            Case "InstoreKgs" : Return FieldNames.InstoreKgs
            Case "GradeCode" : Return FieldNames.GradeCode
            Case "GradeDescription" : Return FieldNames.GradeDescription
            Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription" : Return FieldNames.HandlingUnitDescription
            Case "ProductCode" : Return FieldNames.ProductCode
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "PackTypeCode" : Return FieldNames.PackTypeCode
            Case "PackTypeDescription" : Return FieldNames.PackTypeDescription
            Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription" : Return FieldNames.ProductSizeDescription
            Case "ProductColourCode" : Return FieldNames.ProductColourCode
            Case "ProductColourDescription" : Return FieldNames.ProductColourDescription
            Case "VarietyCode" : Return FieldNames.VarietyCode
            Case "VarietyDescription" : Return FieldNames.VarietyDescription
            Case "PickingMethodCode" : Return FieldNames.PickingMethodCode
            Case "PickingMethodDescription" : Return FieldNames.PickingMethodDescription
            Case "ProduceCode" : Return FieldNames.ProduceCode
            Case "ProduceDescription" : Return FieldNames.ProduceDescription
            Case "BrandCode" : Return FieldNames.BrandCode
            Case "BrandDescription" : Return FieldNames.BrandDescription
            Case "FacilityCode" : Return FieldNames.FacilityCode
            Case "FacilityDescription" : Return FieldNames.FacilityDescription
            Case "PalletId" : Return FieldNames.PalletId
            Case "OrderSupplierModule" : Return FieldNames.OrderSupplierModule
            ' Every unlisted name lands here. That includes the plural list filters such as
            ' ProductIds, the date range methods and the TableName property.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so an instance of this class prints as
    ''' vw_OrderReconciliation and a derived type would print its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to the same TABLE_NAME constant, for callers holding an object rather than
    ''' the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Runs one SELECT over the whole view, restricted by whatever filters filterArgs holds, and
    ''' returns the result as a DataTable whose column positions follow ListAsDataTableColumnIndex.
    ''' CreateWhereFromArrayList produces the WHERE text. CreateCommand combines it with the select,
    ''' order and group strings, and ExecuteDataTable runs the command using this instance's system
    ''' arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both strings stay empty, so the query has no ORDER BY and no GROUP BY. Row order is
        ' whatever the database returns, and a caller that needs an order must sort the DataTable
        ' itself.
        Dim orderBySql As String = String.Empty
        Dim groupBySql As String = String.Empty
        ' Columns are listed in ListAsDataTableColumnIndex order, so the fourteenth column, index
        ' 13, is BrandID. Inserting or moving a column here shifts every enum value after it. The
        ' spellings PackStatusID, BrandID and PalletID match the FieldNames constants.
        Dim selectSQL As String = "SELECT  dbo.vw_OrderReconciliation.ProductId, " _
                                    & "dbo.vw_OrderReconciliation.PackStatusID, " _
                                    & "dbo.vw_OrderReconciliation.FacilityId, " _
                                    & "dbo.vw_OrderReconciliation.PackedOnDate, " _
                                    & "dbo.vw_OrderReconciliation.HarvestDate, " _
                                    & "dbo.vw_OrderReconciliation.VarietyId, " _
                                    & "dbo.vw_OrderReconciliation.GradeId, " _
                                    & "dbo.vw_OrderReconciliation.ProduceId, " _
                                    & "dbo.vw_OrderReconciliation.HandlingUnitId, " _
                                    & "dbo.vw_OrderReconciliation.PackTypeId, " _
                                    & "dbo.vw_OrderReconciliation.ProductSizeId, " _
                                    & "dbo.vw_OrderReconciliation.PickingMethodId, " _
                                    & "dbo.vw_OrderReconciliation.ProductColourId, " _
                                    & "dbo.vw_OrderReconciliation.BrandID, " _
                                    & "dbo.vw_OrderReconciliation.SpecWeight, " _
                                    & "dbo.vw_OrderReconciliation.OrderedQuantity, " _
                                    & "dbo.vw_OrderReconciliation.OrderedKgs, " _
                                    & "dbo.vw_OrderReconciliation.InstoreQuantity, " _
                                    & "dbo.vw_OrderReconciliation.InstoreKgs, " _
                                    & "dbo.vw_OrderReconciliation.GradeCode, " _
                                    & "dbo.vw_OrderReconciliation.GradeDescription, " _
                                    & "dbo.vw_OrderReconciliation.HandlingUnitCode, " _
                                    & "dbo.vw_OrderReconciliation.HandlingUnitDescription, " _
                                    & "dbo.vw_OrderReconciliation.ProductCode, " _
                                    & "dbo.vw_OrderReconciliation.ProductDescription, " _
                                    & "dbo.vw_OrderReconciliation.PackTypeCode, " _
                                    & "dbo.vw_OrderReconciliation.PackTypeDescription, " _
                                    & "dbo.vw_OrderReconciliation.ProductSizeCode, " _
                                    & "dbo.vw_OrderReconciliation.ProductSizeDescription, " _
                                    & "dbo.vw_OrderReconciliation.ProductColourCode, " _
                                    & "dbo.vw_OrderReconciliation.ProductColourDescription, " _
                                    & "dbo.vw_OrderReconciliation.VarietyCode, " _
                                    & "dbo.vw_OrderReconciliation.VarietyDescription, " _
                                    & "dbo.vw_OrderReconciliation.PickingMethodCode, " _
                                    & "dbo.vw_OrderReconciliation.PickingMethodDescription, " _
                                    & "dbo.vw_OrderReconciliation.ProduceCode, " _
                                    & "dbo.vw_OrderReconciliation.ProduceDescription, " _
                                    & "dbo.vw_OrderReconciliation.BrandCode, " _
                                    & "dbo.vw_OrderReconciliation.BrandDescription, " _
                                    & "dbo.vw_OrderReconciliation.FacilityCode, " _
                                    & "dbo.vw_OrderReconciliation.FacilityDescription, " _
                                    & "dbo.vw_OrderReconciliation.PalletID, " _
                                    & "dbo.vw_OrderReconciliation.OrderSupplierModule " _
                                    & "FROM dbo.vw_OrderReconciliation"

        ' This runs outside the Try, so an error raised while building the WHERE text reaches the
        ' caller as thrown, not rewrapped by the Catch below.
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Only command creation and execution are inside this Try, so only their failures are
        ' rewrapped.
        Try
            ' The same filterArgs goes to both the WHERE builder and the command builder, so the
            ' where text and the command are built from one set of filters. The empty order and
            ' group strings are passed through as they are.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSQL, whereSql, orderBySql, groupBySql)
                ' Returning from inside Using disposes the command as control leaves the block,
                ' after ExecuteDataTable has produced the table.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception holding only the original message. The original
            ' exception type, stack trace and inner exception are not attached, so a caller can
            ' catch only Exception here, not a provider-specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given and read by every later ListAsDataTable call. No check
    ''' for Nothing is made here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter set for this view. Each property setter records one condition through the
    ''' inherited SetFilter, keyed by TABLE_NAME and a FieldNames column and carrying a DbType and
    ''' an operator that defaults to =. Getters read the recorded value back through GetFilterValue.
    ''' The instance is passed to ListAsDataTable, which turns the recorded conditions into the
    ''' WHERE clause, so setting several properties is how a caller combines conditions.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Only ProductId carries these two attributes. DisplayName holds the literal text False,
        ''' and RadPropertyKey receives the same table and column pair that the getter and setter
        ''' use.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' The arithOperator parameter plays no part in reading. The lookup uses only table
                ' and column, with 0 passed as the default.
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Setting args.ProductId(">=") = 100 records column ProductId, type Int32, value
                ' 100 and operator >=. Writing args.ProductId = 100 records the same with the
                ' default operator =.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProductId filter. It is write-only, targets the same column as the
        ''' single-value property, and passes the property's own name twice as the last two
        ''' arguments to SetFilter.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' The Id and Ids pairs that follow repeat the ProductId pattern for their own columns:
        ''' Int32 type, 0 as the read default, and an optional operator on write.
        ''' </summary>
        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filters read through GetFilterValue(Of Date) with Nothing as the default. For a
        ''' Date, Nothing is Date.MinValue, not a null reference.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' The value is sent as DbType.DateTime, so its time part travels with it. With the
                ' default = operator, a value carrying a non-zero time is compared as that full
                ' instant.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both ends to the inherited SetDateRange against the PackedOnDate column in one
        ''' call. No operator is taken here, so SetDateRange decides how each end is compared.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' HarvestDate follows the same shape as PackedOnDate: a single-value property sent as
        ''' DateTime, plus a range method.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same as PackedOnDateRangeSet, but against the HarvestDate column.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property PickingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PickingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property

        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property

        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        ''' <summary>
        ''' SpecWeight and InstoreKgs are Decimal filters sent as DbType.Decimal, while
        ''' OrderedQuantity and OrderedKgs are Double filters sent as DbType.Double. Keep each
        ''' DbType matched to its property type when editing.
        ''' </summary>
        Public Property SpecWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SpecWeight, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.SpecWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The measure filters have no list form, only a single value with an operator. For
        ''' example, args.OrderedKgs("&gt;") = 0 asks for rows whose OrderedKgs is above zero.
        ''' </summary>
        Public Property OrderedQuantity(Optional arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderedQuantity, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.OrderedQuantity, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property OrderedKgs(Optional arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderedKgs, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.OrderedKgs, DbType.Double, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InstoreQuantity is an Integer sent as Int32, unlike OrderedQuantity, which is a Double.
        ''' </summary>
        Public Property InstoreQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.InstoreQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InstoreQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal like SpecWeight; the getter's default is written as 0.0.
        ''' </summary>
        Public Property InstoreKgs(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.InstoreKgs, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.InstoreKgs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The code and description filters are strings sent as DbType.AnsiString, a non-Unicode
        ''' parameter type, with String.Empty as the read default. None of them has a list form.
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The operator string is handed to SetFilter unchanged, so whatever comparison a
                ' caller needs on text must be passed as arithOperator here.
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GradeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackTypeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PickingMethodCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickingMethodCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PickingMethodDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickingMethodDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BrandCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BrandDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletId filters the column spelled PalletID and, like the other Id properties, has a
        ''' write-only list companion.
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PalletID, built the same way as ProductIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' OrderSupplierModule is the last column of the view and is filtered as an AnsiString,
        ''' like the code and description columns.
        ''' </summary>
        Public Property OrderSupplierModule(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderSupplierModule, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Column names of the view as the database spells them. Three differ in case from their
    ''' property names: PackStatusID, BrandID and PalletID. These constants, not the property names,
    ''' are what every filter call and GetPropertysFieldName hand on.
    ''' </summary>
    Public Class FieldNames

        Public Const ProductId As String = "ProductId"
        ''' <summary>
        ''' The upper-case ID matches the spelling in both SELECT strings.
        ''' </summary>
        Public Const PackStatusId As String = "PackStatusID"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const ProductColourId As String = "ProductColourId"
        ''' <summary>
        ''' BrandID with upper-case ID, so GetPropertysFieldName maps the BrandId property to this
        ''' spelling.
        ''' </summary>
        Public Const BrandId As String = "BrandID"
        Public Const SpecWeight As String = "SpecWeight"
        Public Const OrderedQuantity As String = "OrderedQuantity"
        Public Const OrderedKgs As String = "OrderedKgs"
        Public Const InstoreQuantity As String = "InstoreQuantity"
        Public Const InstoreKgs As String = "InstoreKgs"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const PickingMethodCode As String = "PickingMethodCode"
        Public Const PickingMethodDescription As String = "PickingMethodDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        ''' <summary>
        ''' PalletID, also upper-case ID, sits at index 41 in ToArray and in the enum.
        ''' </summary>
        Public Const PalletId As String = "PalletID"
        Public Const OrderSupplierModule = "OrderSupplierModule"

        ''' <summary>
        ''' Holds the same 43 columns in the same order as ListAsDataTable's SELECT, without the
        ''' dbo.vw_OrderReconciliation prefix on each column. It ends at FROM and holds no WHERE
        ''' clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, PackStatusID, FacilityId, PackedOnDate, HarvestDate, " _
                                    & "VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, " _
                                    & "ProductColourId, BrandID, SpecWeight, OrderedQuantity, OrderedKgs, InstoreQuantity, " _
                                    & "InstoreKgs, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, " _
                                    & "ProductCode, ProductDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, " _
                                    & "ProductSizeDescription, ProductColourCode, ProductColourDescription, VarietyCode, " _
                                    & "VarietyDescription, PickingMethodCode, PickingMethodDescription, ProduceCode, ProduceDescription, " _
                                    & "BrandCode, BrandDescription, FacilityCode, FacilityDescription, PalletID, OrderSupplierModule " _
                                    & "FROM dbo.vw_OrderReconciliation"

        ''' <summary>
        ''' Builds a fresh array on each call, in enum order. For example,
        ''' ToArray()(ListAsDataTableColumnIndex.BrandId) is element 13, BrandID. Changing the
        ''' returned array leaves the constants untouched.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, PackStatusId, FacilityId, PackedOnDate, HarvestDate, VarietyId, _
                                 GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, _
                                 ProductColourId, BrandId, SpecWeight, OrderedQuantity, OrderedKgs, InstoreQuantity, _
                                 InstoreKgs, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, _
                                 ProductCode, ProductDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, _
                                 ProductSizeDescription, ProductColourCode, ProductColourDescription, VarietyCode, _
                                 VarietyDescription, PickingMethodCode, PickingMethodDescription, ProduceCode, ProduceDescription, _
                                 BrandCode, BrandDescription, FacilityCode, FacilityDescription, PalletId, OrderSupplierModule}
        End Function

    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable returned by ListAsDataTable. These hold only
    ''' because the SELECT lists columns in exactly this order. For example,
    ''' row(CInt(ListAsDataTableColumnIndex.InstoreKgs)) reads the column at index 18, InstoreKgs.
    ''' </summary>
    Enum ListAsDataTableColumnIndex As Integer
        ProductId = 0
        PackStatusId = 1
        FacilityId = 2
        PackedOnDate = 3
        HarvestDate = 4
        VarietyId = 5
        GradeId = 6
        ProduceId = 7
        HandlingUnitId = 8
        PackTypeId = 9
        ProductSizeId = 10
        PickingMethodId = 11
        ProductColourId = 12
        ''' <summary>
        ''' Index 13 is the column spelled BrandID in the query, even though this member is named
        ''' BrandId.
        ''' </summary>
        BrandId = 13
        SpecWeight = 14
        OrderedQuantity = 15
        OrderedKgs = 16
        InstoreQuantity = 17
        InstoreKgs = 18
        GradeCode = 19
        GradeDescription = 20
        HandlingUnitCode = 21
        HandlingUnitDescription = 22
        ProductCode = 23
        ProductDescription = 24
        PackTypeCode = 25
        PackTypeDescription = 26
        ProductSizeCode = 27
        ProductSizeDescription = 28
        ProductColourCode = 29
        ProductColourDescription = 30
        VarietyCode = 31
        VarietyDescription = 32
        PickingMethodCode = 33
        PickingMethodDescription = 34
        ProduceCode = 35
        ProduceDescription = 36
        BrandCode = 37
        BrandDescription = 38
        FacilityCode = 39
        FacilityDescription = 40
        PalletId = 41
        ''' <summary>
        ''' The last index is 42, matching the 43 names FieldNames.ToArray returns and the 43
        ''' columns in each SELECT.
        ''' </summary>
        OrderSupplierModule = 42
    End Enum


End Class
