' Reads rows of the dbo.vw_SubPackReport view into a DataTable, narrowed by caller-supplied filter
' criteria. An instance holds system arguments and one transaction. Its ListAsDataTable joins a
' fixed 92-column SELECT with a where clause that CreateWhereFromArrayList builds from an
' IFilterArguments, then runs it through CreateCommand and ExecuteDataTable. The nested
' FilterArguments records each criterion through its base class, keyed by TABLE_NAME and a column
' name. GetPropertysFieldName maps those members back to columns. FieldNames and
' ListAsDataTableColumnIndex give callers the column names and positions of the returned table.
' Criteria must be set before ListAsDataTable is called, because the where clause is built inside
' that call.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Data.Common

''' <summary>
''' Data access for the vw_SubPackReport view. It returns the view's rows as a DataTable, filtered
''' through the nested FilterArguments. It also exposes the column names as constants and the column
''' positions as an enum. The column list appears in several places in this file: the select in
''' ListAsDataTable, FieldNames.OpenRecordSelect, FieldNames.ToArray, ListAsDataTableColumnIndex and
''' the Select Case in GetPropertysFieldName. Adding, removing or reordering a column means changing
''' every one of them in the same way.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class vw_SubPackReport

#Region " Fields "

#Region " File Constants "

    ''' <summary>
    ''' This must stay a Const. It is passed to the RadPropertyKey attribute, and attribute
    ''' arguments have to be compile-time constants. Every filter property also uses it as the first
    ''' part of its key.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SubPackReport"

#End Region

    ''' <summary>
    ''' Assigned only in the constructor and passed unchanged to CreateCommand and ExecuteDataTable
    ''' on every call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Assigned only in the constructor. Every query this instance runs goes through this same
    ''' transaction object. To query under a different transaction, create a new instance.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Maps a FilterArguments member to the view column it filters. The error message ties this to
    ''' filter expressions. Most names map to themselves. PalletStatusId and PackStatusId are the
    ''' exceptions: they map to columns spelled with "ID". Any member without a Case falls through
    ''' to NotSupportedException, and that includes the write-only list properties such as
    ''' PalletIds. So a new filter property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Matching uses only m.Name, so the declaring type of the member plays no part. Any
        ' MemberInfo whose Name is "PackWeight" gets "PackWeight" back, whether or not it came
        ' from FilterArguments.
        Select Case m.Name

            ' Column 0 of the select. Both FilterArguments.PalletId and the PalletIds list key on
            ' this text, but only the single-value property name has a Case. Passing the PalletIds
            ' member throws.
            Case "PalletId"
                Return "PalletId"

            ' Column 1. A text filter with no list form, so this is the only member name that
            ' leads to PalletNumber.
            Case "PalletNumber"
                Return "PalletNumber"

            ' The column is spelled PalletStatusID, matching the key used by
            ' FilterArguments.PalletStatusId and the FieldNames constant. Returning the property
            ' name unchanged here would give a name the other two places do not use.
            Case "PalletStatusId"
                ' Column 2 in both selects and in ListAsDataTableColumnIndex. This is the first of
                ' the two Cases whose returned text differs from the property name.
                Return "PalletStatusID"

            ' Column 3. Identity mapping. The text matches FieldNames.PalletStatusDescription and
            ' the key used by the matching filter property.
            Case "PalletStatusDescription"
                Return "PalletStatusDescription"

            ' Column 4. PalletFacilityIds uses the same key but reaches Case Else, because its
            ' member name ends in "Ids".
            Case "PalletFacilityId"
                Return "PalletFacilityId"

            ' Column 5, an AnsiString filter.
            Case "PalletFacilityCode"
                Return "PalletFacilityCode"

            ' Column 6, an AnsiString filter.
            Case "PalletFacilityDescription"
                Return "PalletFacilityDescription"

            ' Column 7, filtered as Int32 through FilterArguments.PackQuantity. There is no list
            ' form.
            Case "PackQuantity"
                Return "PackQuantity"

            ' Column 8. It is filtered as text even though the name suggests a number.
            Case "PackNumber"
                Return "PackNumber"

            ' Column 9. Only the property name maps here. PackedOnDateRangeSet also writes this
            ' key, but as a method name it falls to Case Else.
            Case "PackedOnDate"
                Return "PackedOnDate"

            ' Column 10, a date column with a range method. Only the property name "HarvestDate"
            ' resolves.
            Case "HarvestDate"
                Return "HarvestDate"

            ' The same "ID" spelling as PalletStatusID. Keep it in step with
            ' FilterArguments.PackStatusId and FieldNames.PackStatusId.
            Case "PackStatusId"
                ' Column 11. This is the second and last Case in this method whose returned text
                ' differs from the member name.
                Return "PackStatusID"

            ' Column 12, a text filter.
            Case "PackStatusDescription"
                Return "PackStatusDescription"

            ' Column 13. The PackProductIds list keys on the same column but has no Case.
            Case "PackProductId"
                Return "PackProductId"

            ' Column 14.
            Case "PackProductCode"
                Return "PackProductCode"

            ' Column 15.
            Case "PackProductDescription"
                Return "PackProductDescription"

            ' Column 16. SubProductIds shares the key and is rejected by Case Else.
            Case "SubProductId"
                Return "SubProductId"

            ' Column 17.
            Case "SubProductCode"
                Return "SubProductCode"

            ' Column 18.
            Case "SubProductDescription"
                Return "SubProductDescription"

            ' Column 19, an Int32 quantity with no list form.
            Case "SubProductQuantity"
                Return "SubProductQuantity"

            ' Column 20. PackrunIds writes the same key and has no entry here.
            Case "PackrunId"
                Return "PackrunId"

            ' Column 21, the only text column in the Packrun group. The start and end dates come
            ' at 44 and 45.
            Case "PackrunCode"
                Return "PackrunCode"

            ' Column 22. PackGradeIds shares this key.
            Case "PackGradeId"
                Return "PackGradeId"

            ' Column 23.
            Case "PackGradeCode"
                Return "PackGradeCode"

            ' Column 24.
            Case "PackGradeDescription"
                Return "PackGradeDescription"

            ' Column 25. PackVarietyIds shares this key.
            Case "PackVarietyId"
                Return "PackVarietyId"

            ' Column 26.
            Case "PackVarietyCode"
                Return "PackVarietyCode"

            ' Column 27.
            Case "PackVarietyDescription"
                Return "PackVarietyDescription"

            ' Column 28. PackProduceIds shares this key.
            Case "PackProduceId"
                Return "PackProduceId"

            ' Column 29.
            Case "PackProduceCode"
                Return "PackProduceCode"

            ' Column 30.
            Case "PackProduceDescription"
                Return "PackProduceDescription"

            ' Column 31. SubPackVarietyIds shares this key.
            Case "SubPackVarietyId"
                Return "SubPackVarietyId"

            ' Column 32.
            Case "SubPackVarietyCode"
                Return "SubPackVarietyCode"

            ' Column 33.
            Case "SubPackVarietyDescription"
                Return "SubPackVarietyDescription"

            ' Column 34. SubPackGradeIds shares this key.
            Case "SubPackGradeId"
                Return "SubPackGradeId"

            ' Column 35.
            Case "SubPackGradeCode"
                Return "SubPackGradeCode"

            ' Column 36.
            Case "SubPackGradeDescription"
                Return "SubPackGradeDescription"

            ' Column 37, filtered as DbType.Decimal rather than Int32.
            Case "PackWeight"
                Return "PackWeight"

            ' Column 38. PackHandlingUnitIds shares this key.
            Case "PackHandlingUnitId"
                Return "PackHandlingUnitId"

            ' Column 39.
            Case "PackHandlingUnitCode"
                Return "PackHandlingUnitCode"

            ' Column 40.
            Case "PackHandlingUnitDescription"
                Return "PackHandlingUnitDescription"

            ' Column 41, a text column.
            Case "PackExternalProductCode"
                Return "PackExternalProductCode"

            ' Column 42, a text column.
            Case "PackExternalProductBarCode"
                Return "PackExternalProductBarCode"

            ' Column 43, a text column.
            Case "PackLabelProductText"
                Return "PackLabelProductText"

            ' Column 44. PackrunStartDateRangeSet writes the same key but is a method, so its name
            ' is not listed here.
            Case "PackrunStartDate"
                Return "PackrunStartDate"

            ' Column 45. It has the same range-method arrangement as PackrunStartDate.
            Case "PackrunEndDate"
                Return "PackrunEndDate"

            ' Column 46. PlantingIds shares this key.
            Case "PlantingId"
                Return "PlantingId"

            ' Column 47.
            Case "PlantingCode"
                Return "PlantingCode"

            ' Column 48, a date column with PlantedDateRangeSet as its range form.
            Case "PlantedDate"
                Return "PlantedDate"

            ' Column 49, a date column with PlantingEndDateRangeSet as its range form.
            Case "PlantingEndDate"
                Return "PlantingEndDate"

            ' Column 50, an Int32 count with no list form.
            Case "NumberOfPlants"
                Return "NumberOfPlants"

            ' Column 51, filtered as AnsiString text.
            Case "PutOutBy"
                Return "PutOutBy"

            ' Column 52, an Int32 count.
            Case "PlantsWasted"
                Return "PlantsWasted"

            ' Column 53, an Int32 count.
            Case "PlantsRemaining"
                Return "PlantsRemaining"

            ' Column 54. ProductIds shares this key.
            Case "ProductId"
                Return "ProductId"

            ' Column 55.
            Case "ProductCode"
                Return "ProductCode"

            ' Column 56.
            Case "ProductDescription"
                Return "ProductDescription"

            ' Column 57. VarietyIds shares this key.
            Case "VarietyId"
                Return "VarietyId"

            ' Column 58.
            Case "VarietyCode"
                Return "VarietyCode"

            ' Column 59.
            Case "VarietyDescription"
                Return "VarietyDescription"

            ' Column 60. ProduceIds shares this key.
            Case "ProduceId"
                Return "ProduceId"

            ' Column 61.
            Case "ProduceCode"
                Return "ProduceCode"

            ' Column 62.
            Case "ProduceDescription"
                Return "ProduceDescription"

            ' Column 63. GradeIds shares this key.
            Case "GradeId"
                Return "GradeId"

            ' Column 64.
            Case "GradeCode"
                Return "GradeCode"

            ' Column 65.
            Case "GradeDescription"
                Return "GradeDescription"

            ' Column 66. ProductSizeIds shares this key.
            Case "ProductSizeId"
                Return "ProductSizeId"

            ' Column 67.
            Case "ProductSizeCode"
                Return "ProductSizeCode"

            ' Column 68.
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"

            ' Column 69. OrderIds shares this key.
            Case "OrderId"
                Return "OrderId"

            ' Column 70, a text filter.
            Case "OrderNumber"
                Return "OrderNumber"

            ' Column 71. DespatchIds shares this key.
            Case "DespatchId"
                Return "DespatchId"

            ' Column 72, a text filter.
            Case "DespatchRef"
                Return "DespatchRef"

            ' Column 73. SubPackProduceIds shares this key.
            Case "SubPackProduceId"
                Return "SubPackProduceId"

            ' Column 74.
            Case "SubPackProduceCode"
                Return "SubPackProduceCode"

            ' Column 75.
            Case "SubPackProduceDescription"
                Return "SubPackProduceDescription"

            ' Column 76. SubPackHandlingUnitIds shares this key.
            Case "SubPackHandlingUnitId"
                Return "SubPackHandlingUnitId"

            ' Column 77.
            Case "SubPackHandlingUnitCode"
                Return "SubPackHandlingUnitCode"

            ' Column 78.
            Case "SubPackHandlingUnitDescription"
                Return "SubPackHandlingUnitDescription"

            ' Column 79. SubPackProductSizeIds shares this key.
            Case "SubPackProductSizeId"
                Return "SubPackProductSizeId"

            ' Column 80.
            Case "SubPackProductSizeCode"
                Return "SubPackProductSizeCode"

            ' Column 81.
            Case "SubPackProductSizeDescription"
                Return "SubPackProductSizeDescription"

            ' Column 82. HandlingUnitIds shares this key.
            Case "HandlingUnitId"
                Return "HandlingUnitId"

            ' Column 83.
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"

            ' Column 84.
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"

            ' Column 85. PackProductSizeIds shares this key.
            Case "PackProductSizeId"
                Return "PackProductSizeId"

            ' Column 86.
            Case "PackProductSizeCode"
                Return "PackProductSizeCode"

            ' Column 87.
            Case "PackProductSizeDescription"
                Return "PackProductSizeDescription"

            ' The property is spelled SubcustomerId, with a lower-case c, unlike SubCustomerCode
            ' and SubCustomerDescription. Keep this Case text identical to the property name.
            Case "SubcustomerId"
                ' Column 88. SubcustomerIds writes the same key and, like every list property, has
                ' no Case.
                Return "SubcustomerId"

            ' Column 89, with a capital C unlike SubcustomerId.
            Case "SubCustomerCode"
                Return "SubCustomerCode"

            ' Column 90.
            Case "SubCustomerDescription"
                Return "SubCustomerDescription"

            ' Column 91, the last column, filtered as Decimal.
            Case "OrderedQuantity"
                Return "OrderedQuantity"

            ' Reached for any member name not listed above, including the list properties and the
            ' range methods. Callers get NotSupportedException rather than an empty or guessed
            ' column name.
            Case Else
                ' m.Name goes into the message unchanged, so the text names the rejected member.
                ' For example, passing the PalletIds member gives "Using the property 'PalletIds'
                ' in filter expressions is not supported."
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' GetType returns the runtime type, so a derived class reports its own name here, not
    ''' "vw_SubPackReport".
    ''' </summary>
    Public Overrides Function ToString() As String
        ' For an instance of this class itself, the result is "vw_SubPackReport", the same text as
        ' TABLE_NAME.
        Return Me.GetType().Name
    End Function

#Region " Standard Listing Method "

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Reads the shared constant, so the instance and shared forms always agree.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one SELECT against the view and returns every matching row. The where clause is built
    ''' from filterArgs. No ORDER BY or GROUP BY is added. Columns come back in the order of
    ''' ListAsDataTableColumnIndex, so a caller can read row(ListAsDataTableColumnIndex.PackWeight)
    ''' as row(37).
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' sSelect, sWhere, sOrderBy and sGroupBy are handed to CreateCommand in that order, after
        ' the system arguments, the transaction and the filter arguments.
        Dim sSelect As String
        ' Filled from filterArgs before the Try. Any criteria added to filterArgs after this point
        ' are not in the where text.
        Dim sWhere As String
        ' Kept as a variable, not a literal, because CreateCommand takes it as a separate
        ' argument.
        Dim sOrderBy As String
        ' Passed along with sOrderBy. Neither holds any text in this method.
        Dim sGroupBy As String

        ' Both clauses stay empty. With no ORDER BY, SQL leaves the row order undefined, so
        ' callers that need an order must sort the DataTable themselves.
        sOrderBy = String.Empty
        ' Passed as String.Empty, not Nothing, so CreateCommand always receives a string.
        sGroupBy = String.Empty
        ' The column order here is the contract for ListAsDataTableColumnIndex. PalletId is
        ' position 0, PackQuantity 7, PackWeight 37 and OrderedQuantity 91: 92 columns in all. It
        ' must also match FieldNames.OpenRecordSelect column for column. Only the
        ' dbo.vw_SubPackReport prefix differs between the two.
        sSelect = "SELECT  dbo.vw_SubPackReport.PalletId, dbo.vw_SubPackReport.PalletNumber, dbo.vw_SubPackReport.PalletStatusID, dbo.vw_SubPackReport.PalletStatusDescription, dbo.vw_SubPackReport.PalletFacilityId, dbo.vw_SubPackReport.PalletFacilityCode, dbo.vw_SubPackReport.PalletFacilityDescription, dbo.vw_SubPackReport.PackQuantity, dbo.vw_SubPackReport.PackNumber, dbo.vw_SubPackReport.PackedOnDate, dbo.vw_SubPackReport.HarvestDate, dbo.vw_SubPackReport.PackStatusID, dbo.vw_SubPackReport.PackStatusDescription, dbo.vw_SubPackReport.PackProductId, dbo.vw_SubPackReport.PackProductCode, dbo.vw_SubPackReport.PackProductDescription, dbo.vw_SubPackReport.SubProductId, dbo.vw_SubPackReport.SubProductCode, dbo.vw_SubPackReport.SubProductDescription, dbo.vw_SubPackReport.SubProductQuantity, dbo.vw_SubPackReport.PackrunId, dbo.vw_SubPackReport.PackrunCode, dbo.vw_SubPackReport.PackGradeId, dbo.vw_SubPackReport.PackGradeCode, dbo.vw_SubPackReport.PackGradeDescription, dbo.vw_SubPackReport.PackVarietyId, dbo.vw_SubPackReport.PackVarietyCode, dbo.vw_SubPackReport.PackVarietyDescription, dbo.vw_SubPackReport.PackProduceId, dbo.vw_SubPackReport.PackProduceCode, dbo.vw_SubPackReport.PackProduceDescription, dbo.vw_SubPackReport.SubPackVarietyId, dbo.vw_SubPackReport.SubPackVarietyCode, dbo.vw_SubPackReport.SubPackVarietyDescription, dbo.vw_SubPackReport.SubPackGradeId, dbo.vw_SubPackReport.SubPackGradeCode, dbo.vw_SubPackReport.SubPackGradeDescription, dbo.vw_SubPackReport.PackWeight, dbo.vw_SubPackReport.PackHandlingUnitId, dbo.vw_SubPackReport.PackHandlingUnitCode, dbo.vw_SubPackReport.PackHandlingUnitDescription, dbo.vw_SubPackReport.PackExternalProductCode, dbo.vw_SubPackReport.PackExternalProductBarCode, dbo.vw_SubPackReport.PackLabelProductText, dbo.vw_SubPackReport.PackrunStartDate, dbo.vw_SubPackReport.PackrunEndDate, dbo.vw_SubPackReport.PlantingId, dbo.vw_SubPackReport.PlantingCode, dbo.vw_SubPackReport.PlantedDate, dbo.vw_SubPackReport.PlantingEndDate, dbo.vw_SubPackReport.NumberOfPlants, dbo.vw_SubPackReport.PutOutBy, dbo.vw_SubPackReport.PlantsWasted, dbo.vw_SubPackReport.PlantsRemaining, dbo.vw_SubPackReport.ProductId, dbo.vw_SubPackReport.ProductCode, dbo.vw_SubPackReport.ProductDescription, dbo.vw_SubPackReport.VarietyId, dbo.vw_SubPackReport.VarietyCode, dbo.vw_SubPackReport.VarietyDescription, dbo.vw_SubPackReport.ProduceId, dbo.vw_SubPackReport.ProduceCode, dbo.vw_SubPackReport.ProduceDescription, dbo.vw_SubPackReport.GradeId, dbo.vw_SubPackReport.GradeCode, dbo.vw_SubPackReport.GradeDescription, dbo.vw_SubPackReport.ProductSizeId, dbo.vw_SubPackReport.ProductSizeCode, dbo.vw_SubPackReport.ProductSizeDescription, dbo.vw_SubPackReport.OrderId, dbo.vw_SubPackReport.OrderNumber, dbo.vw_SubPackReport.DespatchId, dbo.vw_SubPackReport.DespatchRef, dbo.vw_SubPackReport.SubPackProduceId, dbo.vw_SubPackReport.SubPackProduceCode, dbo.vw_SubPackReport.SubPackProduceDescription, dbo.vw_SubPackReport.SubPackHandlingUnitId, dbo.vw_SubPackReport.SubPackHandlingUnitCode, dbo.vw_SubPackReport.SubPackHandlingUnitDescription, dbo.vw_SubPackReport.SubPackProductSizeId, dbo.vw_SubPackReport.SubPackProductSizeCode, dbo.vw_SubPackReport.SubPackProductSizeDescription, dbo.vw_SubPackReport.HandlingUnitId, dbo.vw_SubPackReport.HandlingUnitCode, dbo.vw_SubPackReport.HandlingUnitDescription, dbo.vw_SubPackReport.PackProductSizeId, dbo.vw_SubPackReport.PackProductSizeCode, dbo.vw_SubPackReport.PackProductSizeDescription, dbo.vw_SubPackReport.SubcustomerId, dbo.vw_SubPackReport.SubCustomerCode, dbo.vw_SubPackReport.SubCustomerDescription, dbo.vw_SubPackReport.OrderedQuantity FROM dbo.vw_SubPackReport"
        ' This call sits outside the Try, so anything it throws reaches the caller with its own
        ' exception type.
        sWhere = CreateWhereFromArrayList(filterArgs)

        ' Only command creation, execution and disposal sit inside this Try. A failure in any of
        ' them goes to the Catch below.
        Try

            ' The Using block disposes the command both on the normal return and when execution
            ' throws. The same filterArgs passed to CreateWhereFromArrayList is passed here too,
            ' so both calls see one set of filters.
            Using pCmd As DbCommand = CreateCommand(mSysArgs, _
                                                    mdbTransaction, _
                                                    filterArgs, _
                                                    sSelect, _
                                                    sWhere, _
                                                    sOrderBy, _
                                                    sGroupBy)
                ' Executes on mdbTransaction, so uncommitted work in that transaction can show up
                ' in the result.
                Return ExecuteDataTable(mSysArgs, mdbTransaction, pCmd)
            End Using

        Catch pEx As Exception
            ' A new Exception is built from pEx.Message alone. The caller sees the plain Exception
            ' type with the same text, and the original type, inner exception and stack trace are
            ' not attached. A handler cannot tell a database error from another failure by type,
            ' only by message.
            Throw New Exception(pEx.Message)
        End Try

    End Function

#End Region

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Both arguments are stored as given and used by every ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, _
                   ByVal transaction As DbTransaction)

        ' Neither argument is checked here. A Nothing value is kept and is first used when
        ' ListAsDataTable calls CreateCommand.
        mSysArgs = sysArgs
        ' Held by reference. After the transaction is committed or rolled back, later
        ' ListAsDataTable calls still hand this same object to CreateCommand and ExecuteDataTable.
        mdbTransaction = transaction

    End Sub

#End Region

#Region " Nested Types "

#Region " Filter Arguments "

    ''' <summary>
    ''' Filter criteria for ListAsDataTable. Each property stores or reads one filter, keyed by
    ''' TABLE_NAME and a view column name, through the BaseFilterArguments helpers. The optional
    ''' arithOperator selects the comparison and defaults to "=". For example,
    ''' args.PackQuantity("&gt;=") = 10 filters on PackQuantity with "&gt;=". The column names used
    ''' as keys must match the view exactly: note PalletStatusID and PackStatusID.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "

        ''' <summary>
        ''' This is the class's Default property, so an index-style call on the object itself sets
        ''' or reads the PalletId filter. For example, args("&gt;") = 100 is the same as
        ''' args.PalletId("&gt;") = 100. The getter passes 0 as the fallback value to
        ''' GetFilterValue.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PalletId")> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not passed to GetFilterValue. args.PalletId(">") and
                ' args.PalletId() therefore read through the same table name, key and fallback,
                ' and the operator matters only when setting.
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal Value As Int32)
                ' Value and the operator go to SetFilter with DbType.Int32 under the PalletId key.
                ' For example, args.PalletId(">") = 100 passes 100 and ">".
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that targets the same "PalletId" column as the single-value
        ''' property above. It hands the whole list to the list overload of SetFilter, with
        ''' "PalletIds" given for both extra arguments. Because there is no getter, the list can
        ''' only be set here.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                ' The last two arguments both repeat the property name PalletIds. Each list
                ' property in this class passes its own name twice in the same way, and the
                ' single-value setters pass neither.
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, values, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters go to the base class as DbType.AnsiString, a non-Unicode parameter type.
        ''' Characters outside the database code page may not survive in the comparison. The
        ''' getter's fallback is String.Empty.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback handed to GetFilterValue. The operator argument
                ' plays no part here.
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletNumber", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                ' The operator string is passed on without being checked. Any text given as
                ' arithOperator reaches SetFilter as it stands.
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named PalletStatusId, but the key it uses is the column PalletStatusID.
        ''' GetPropertysFieldName and FieldNames use that same spelling.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Getter and setter both name PalletStatusID. Changing one spelling without the
                ' other would split them across two keys.
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same "PalletStatusID" key as the single-value property, given as a list.
        ''' </summary>
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                ' The list form under the same key. The operator applies to the whole list, not to
                ' each value separately in this class.
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, values, _
                          arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 3, filtered as AnsiString. There is no list form, so only one value with one
        ''' operator can be set.
        ''' </summary>
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletStatusDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PalletStatusDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 4, filtered as Int32. PalletFacilityIds below sets a list on this same key.
        ''' </summary>
        Public Property PalletFacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletFacilityId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PalletFacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. A list set here cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PalletFacilityId", DbType.Int32, values, _
                          arithOperator, "PalletFacilityIds", "PalletFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 5, filtered as AnsiString.
        ''' </summary>
        Public Property PalletFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletFacilityCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PalletFacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 6, filtered as AnsiString. Single value only.
        ''' </summary>
        Public Property PalletFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletFacilityDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PalletFacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 7, an Int32 quantity. A threshold is set as args.PackQuantity("&gt;=") = 10.
        ''' </summary>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackQuantity", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackQuantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 8. Declared as String and sent as AnsiString, unlike the Int32 id filters.
        ''' </summary>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackNumber", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters use DbType.DateTime, and the getter's fallback is Date.MinValue.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback, the date counterpart of 0 and String.Empty in the
                ' other getters.
                Return MyBase.GetFilterValue(TABLE_NAME, "PackedOnDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' The full Date, time of day included, is handed to SetFilter as DbType.DateTime.
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on the same "PackedOnDate" key that the PackedOnDate property uses,
        ''' through SetDateRange rather than SetFilter.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' fromDate and toDate are not compared here. SetDateRange receives them in the order
            ' given, and no operator is involved.
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Column 10, DbType.DateTime. HarvestDateRangeSet below gives the from/to form on the same
        ''' key.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HarvestDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the "HarvestDate" key, the same key that the HarvestDate property uses.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Like PackedOnDateRangeSet, the two dates pass through unchecked and in the order
            ' given.
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The property is named PackStatusId, but the key it uses is the column PackStatusID. This
        ''' must agree with GetPropertysFieldName and FieldNames.PackStatusId.
        ''' </summary>
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Both accessors spell the key PackStatusID. GetPropertysFieldName returns the
                ' same text for this member.
                Return MyBase.GetFilterValue(TABLE_NAME, "PackStatusID", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same "PackStatusID" key as the single-value property, given as a list.
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                ' List form on the PackStatusID key, with PackStatusIds given twice as the
                ' trailing arguments.
                SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, values, _
                          arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 12, filtered as AnsiString.
        ''' </summary>
        Public Property PackStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackStatusDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackStatusDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 13, Int32. PackProductIds below sets a list on the same key.
        ''' </summary>
        Public Property PackProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackProductId.
        ''' </summary>
        Public WriteOnly Property PackProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, values, _
                          arithOperator, "PackProductIds", "PackProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 14, filtered as AnsiString.
        ''' </summary>
        Public Property PackProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 15, filtered as AnsiString.
        ''' </summary>
        Public Property PackProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 16, Int32, with SubProductIds as its list form.
        ''' </summary>
        Public Property SubProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubProductId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubProductId.
        ''' </summary>
        Public WriteOnly Property SubProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubProductId", DbType.Int32, values, _
                          arithOperator, "SubProductIds", "SubProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 17, filtered as AnsiString.
        ''' </summary>
        Public Property SubProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubProductCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 18, filtered as AnsiString.
        ''' </summary>
        Public Property SubProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubProductDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A quantity column, filtered as Int32 with no list form. Only a single value with an
        ''' operator can be set.
        ''' </summary>
        Public Property SubProductQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The fallback is 0, the same as for the id filters.
                Return MyBase.GetFilterValue(TABLE_NAME, "SubProductQuantity", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubProductQuantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 20, Int32, with PackrunIds as its list form.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackrunId.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, values, _
                          arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 21, filtered as AnsiString.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackrunCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 22, Int32, with PackGradeIds as its list form.
        ''' </summary>
        Public Property PackGradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackGradeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackGradeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackGradeId.
        ''' </summary>
        Public WriteOnly Property PackGradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackGradeId", DbType.Int32, values, _
                          arithOperator, "PackGradeIds", "PackGradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 23, filtered as AnsiString.
        ''' </summary>
        Public Property PackGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackGradeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackGradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 24, filtered as AnsiString.
        ''' </summary>
        Public Property PackGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackGradeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackGradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 25, Int32, with PackVarietyIds as its list form.
        ''' </summary>
        Public Property PackVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackVarietyId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackVarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackVarietyId.
        ''' </summary>
        Public WriteOnly Property PackVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackVarietyId", DbType.Int32, values, _
                          arithOperator, "PackVarietyIds", "PackVarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 26, filtered as AnsiString.
        ''' </summary>
        Public Property PackVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackVarietyCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackVarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 27, filtered as AnsiString.
        ''' </summary>
        Public Property PackVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackVarietyDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackVarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 28, Int32, with PackProduceIds as its list form.
        ''' </summary>
        Public Property PackProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProduceId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackProduceId.
        ''' </summary>
        Public WriteOnly Property PackProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackProduceId", DbType.Int32, values, _
                          arithOperator, "PackProduceIds", "PackProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 29, filtered as AnsiString.
        ''' </summary>
        Public Property PackProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProduceCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProduceCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 30, filtered as AnsiString.
        ''' </summary>
        Public Property PackProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProduceDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProduceDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 31, Int32, with SubPackVarietyIds as its list form.
        ''' </summary>
        Public Property SubPackVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackVarietyId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubPackVarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubPackVarietyId.
        ''' </summary>
        Public WriteOnly Property SubPackVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubPackVarietyId", DbType.Int32, values, _
                          arithOperator, "SubPackVarietyIds", "SubPackVarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 32, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackVarietyCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackVarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 33, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackVarietyDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackVarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 34, Int32, with SubPackGradeIds as its list form.
        ''' </summary>
        Public Property SubPackGradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackGradeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubPackGradeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubPackGradeId.
        ''' </summary>
        Public WriteOnly Property SubPackGradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubPackGradeId", DbType.Int32, values, _
                          arithOperator, "SubPackGradeIds", "SubPackGradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 35, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackGradeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackGradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 36, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackGradeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackGradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filtered as DbType.Decimal. The getter's fallback is 0D, so a plain Decimal zero is what
        ''' comes back when the getter falls back.
        ''' </summary>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackWeight", 0D)
            End Get
            Set(ByVal Value As Decimal)
                ' A fractional value such as 12.5 goes to SetFilter as DbType.Decimal, unconverted
                ' by this class.
                SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 38, Int32, with PackHandlingUnitIds as its list form.
        ''' </summary>
        Public Property PackHandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackHandlingUnitId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackHandlingUnitId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackHandlingUnitId.
        ''' </summary>
        Public WriteOnly Property PackHandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackHandlingUnitId", DbType.Int32, values, _
                          arithOperator, "PackHandlingUnitIds", "PackHandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 39, filtered as AnsiString.
        ''' </summary>
        Public Property PackHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackHandlingUnitCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackHandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 40, filtered as AnsiString.
        ''' </summary>
        Public Property PackHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackHandlingUnitDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackHandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 41, filtered as AnsiString.
        ''' </summary>
        Public Property PackExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackExternalProductCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackExternalProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 42, filtered as AnsiString. It is compared as text like the other code columns.
        ''' </summary>
        Public Property PackExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackExternalProductBarCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackExternalProductBarCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 43, filtered as AnsiString.
        ''' </summary>
        Public Property PackLabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackLabelProductText", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackLabelProductText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 44, DbType.DateTime, with PackrunStartDateRangeSet as its range form.
        ''' </summary>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackrunStartDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PackrunStartDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the "PackrunStartDate" key, the same key that the PackrunStartDate
        ''' property uses.
        ''' </summary>
        Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The dates pass through unchecked and in the order given.
            SetDateRange(TABLE_NAME, "PackrunStartDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Column 45, DbType.DateTime, with PackrunEndDateRangeSet as its range form.
        ''' </summary>
        Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackrunEndDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PackrunEndDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the "PackrunEndDate" key, the same key that the PackrunEndDate property
        ''' uses.
        ''' </summary>
        Public Sub PackrunEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The dates pass through unchecked and in the order given.
            SetDateRange(TABLE_NAME, "PackrunEndDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Column 46, Int32, with PlantingIds as its list form.
        ''' </summary>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PlantingId.
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, values, _
                          arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 47, filtered as AnsiString.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantingCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 48, DbType.DateTime, with PlantedDateRangeSet as its range form.
        ''' </summary>
        Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PlantedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the "PlantedDate" key, the same key that the PlantedDate property uses.
        ''' </summary>
        Public Sub PlantedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The dates pass through unchecked and in the order given.
            SetDateRange(TABLE_NAME, "PlantedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Column 49, DbType.DateTime, with PlantingEndDateRangeSet as its range form.
        ''' </summary>
        Public Property PlantingEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantingEndDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PlantingEndDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the "PlantingEndDate" key, the same key that the PlantingEndDate property
        ''' uses.
        ''' </summary>
        Public Sub PlantingEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The dates pass through unchecked and in the order given.
            SetDateRange(TABLE_NAME, "PlantingEndDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Plant counts are filtered as Int32 single values. NumberOfPlants, PlantsWasted and
        ''' PlantsRemaining have no list form.
        ''' </summary>
        Public Property NumberOfPlants(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "NumberOfPlants", 0)
            End Get
            Set(ByVal Value As Int32)
                ' For example, args.NumberOfPlants(">") = 0 passes 0 and ">" to SetFilter.
                SetFilter(TABLE_NAME, "NumberOfPlants", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 51. Filtered as AnsiString text with no list form.
        ''' </summary>
        Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PutOutBy", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PutOutBy", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 52, an Int32 count.
        ''' </summary>
        Public Property PlantsWasted(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantsWasted", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PlantsWasted", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 53, an Int32 count.
        ''' </summary>
        Public Property PlantsRemaining(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PlantsRemaining", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PlantsRemaining", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 54, Int32, with ProductIds as its list form.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on ProductId.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, values, _
                          arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 55, filtered as AnsiString.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 56, filtered as AnsiString.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 57, Int32, with VarietyIds as its list form.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on VarietyId.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, values, _
                          arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 58, filtered as AnsiString.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VarietyCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 59, filtered as AnsiString.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VarietyDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 60, Int32, with ProduceIds as its list form.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on ProduceId.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, values, _
                          arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 61, filtered as AnsiString.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProduceCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 62, filtered as AnsiString.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProduceDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 63, Int32, with GradeIds as its list form.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on GradeId.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, values, _
                          arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 64, filtered as AnsiString.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GradeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 65, filtered as AnsiString.
        ''' </summary>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "GradeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 66, Int32, with ProductSizeIds as its list form.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on ProductSizeId.
        ''' </summary>
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, values, _
                          arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 67, filtered as AnsiString.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductSizeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 68, filtered as AnsiString.
        ''' </summary>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ProductSizeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 69, Int32, with OrderIds as its list form.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "OrderId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on OrderId.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, values, _
                          arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 70, filtered as AnsiString.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "OrderNumber", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 71, Int32, with DespatchIds as its list form.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on DespatchId.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, values, _
                          arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 72, filtered as AnsiString.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DespatchRef", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 73, Int32, with SubPackProduceIds as its list form.
        ''' </summary>
        Public Property SubPackProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProduceId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubPackProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubPackProduceId.
        ''' </summary>
        Public WriteOnly Property SubPackProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubPackProduceId", DbType.Int32, values, _
                          arithOperator, "SubPackProduceIds", "SubPackProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 74, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProduceCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackProduceCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 75, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProduceDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackProduceDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 76, Int32, with SubPackHandlingUnitIds as its list form.
        ''' </summary>
        Public Property SubPackHandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackHandlingUnitId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubPackHandlingUnitId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubPackHandlingUnitId.
        ''' </summary>
        Public WriteOnly Property SubPackHandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubPackHandlingUnitId", DbType.Int32, values, _
                          arithOperator, "SubPackHandlingUnitIds", "SubPackHandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 77, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackHandlingUnitCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackHandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 78, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackHandlingUnitDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackHandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 79, Int32, with SubPackProductSizeIds as its list form.
        ''' </summary>
        Public Property SubPackProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProductSizeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "SubPackProductSizeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on SubPackProductSizeId.
        ''' </summary>
        Public WriteOnly Property SubPackProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubPackProductSizeId", DbType.Int32, values, _
                          arithOperator, "SubPackProductSizeIds", "SubPackProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 80, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProductSizeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackProductSizeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 81, filtered as AnsiString.
        ''' </summary>
        Public Property SubPackProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubPackProductSizeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubPackProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 82, Int32, with HandlingUnitIds as its list form.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on HandlingUnitId.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, values, _
                          arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 83, filtered as AnsiString.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HandlingUnitCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 84, filtered as AnsiString.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "HandlingUnitDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 85, Int32, with PackProductSizeIds as its list form.
        ''' </summary>
        Public Property PackProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductSizeId", 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, "PackProductSizeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list on PackProductSizeId.
        ''' </summary>
        Public WriteOnly Property PackProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "PackProductSizeId", DbType.Int32, values, _
                          arithOperator, "PackProductSizeIds", "PackProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 86, filtered as AnsiString.
        ''' </summary>
        Public Property PackProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductSizeCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProductSizeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 87, filtered as AnsiString.
        ''' </summary>
        Public Property PackProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackProductSizeDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key keeps the lower-case c of SubcustomerId, as do the Case in GetPropertysFieldName
        ''' and the FieldNames constant.
        ''' </summary>
        Public Property SubcustomerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubcustomerId", 0)
            End Get
            Set(ByVal Value As Int32)
                ' Column 88. The setter writes the same lower-case-c key that the getter reads.
                SetFilter(TABLE_NAME, "SubcustomerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list form keeps the lower-case c in both the key and the trailing name arguments.
        ''' </summary>
        Public WriteOnly Property SubcustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal values As List(Of Int32))
                SetFilter(TABLE_NAME, "SubcustomerId", DbType.Int32, values, _
                          arithOperator, "SubcustomerIds", "SubcustomerIds")
            End Set
        End Property

        ''' <summary>
        ''' Column 89, with a capital C in both the key and the property name.
        ''' </summary>
        Public Property SubCustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubCustomerCode", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubCustomerCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column 90, filtered as AnsiString.
        ''' </summary>
        Public Property SubCustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "SubCustomerDescription", System.String.Empty)
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubCustomerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filtered as DbType.Decimal, like PackWeight. Its column is the last one, at position 91
        ''' in ListAsDataTableColumnIndex.
        ''' </summary>
        Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "OrderedQuantity", 0D)
            End Get
            Set(ByVal Value As Decimal)
                ' The second DbType.Decimal filter, alongside PackWeight. Every other numeric
                ' filter here is Int32.
                SetFilter(TABLE_NAME, "OrderedQuantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

#Region "  Constructors"

        ''' <summary>
        ''' Adds nothing to the base constructor. A new instance holds no filters set by this class.
        ''' </summary>
        Public Sub New()
            ' Runs only the base constructor. Any starting state comes from BaseFilterArguments.
            MyBase.New()
        End Sub

#End Region

#End Region

    End Class

#End Region

#Region " Field Names "

    ''' <summary>
    ''' Column names of the view as constants. The values are the database spellings: PalletStatusId
    ''' and PackStatusId hold "PalletStatusID" and "PackStatusID", so compare against these
    ''' constants rather than the member names.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Column 0. row(FieldNames.PalletId) reads the same cell as
        ''' row(ListAsDataTableColumnIndex.PalletId), by name instead of by position.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        ''' <summary>
        ''' Column 1.
        ''' </summary>
        Public Const PalletNumber As String = "PalletNumber"
        ''' <summary>
        ''' Holds the column spelling with "ID". Use this when reading the DataTable column by name.
        ''' </summary>
        Public Const PalletStatusId As String = "PalletStatusID"
        ''' <summary>
        ''' Column 3.
        ''' </summary>
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        ''' <summary>
        ''' Column 4.
        ''' </summary>
        Public Const PalletFacilityId As String = "PalletFacilityId"
        Public Const PalletFacilityCode As String = "PalletFacilityCode"
        Public Const PalletFacilityDescription As String = "PalletFacilityDescription"
        ''' <summary>
        ''' Column 7. Reading by this name does not depend on the select order.
        ''' </summary>
        Public Const PackQuantity As String = "PackQuantity"
        Public Const PackNumber As String = "PackNumber"
        ''' <summary>
        ''' Column 9.
        ''' </summary>
        Public Const PackedOnDate As String = "PackedOnDate"
        ''' <summary>
        ''' Column 10.
        ''' </summary>
        Public Const HarvestDate As String = "HarvestDate"
        ''' <summary>
        ''' Holds the column spelling with "ID", like PalletStatusId.
        ''' </summary>
        Public Const PackStatusId As String = "PackStatusID"
        ''' <summary>
        ''' Column 12.
        ''' </summary>
        Public Const PackStatusDescription As String = "PackStatusDescription"
        Public Const PackProductId As String = "PackProductId"
        Public Const PackProductCode As String = "PackProductCode"
        Public Const PackProductDescription As String = "PackProductDescription"
        Public Const SubProductId As String = "SubProductId"
        Public Const SubProductCode As String = "SubProductCode"
        Public Const SubProductDescription As String = "SubProductDescription"
        ''' <summary>
        ''' Column 19.
        ''' </summary>
        Public Const SubProductQuantity As String = "SubProductQuantity"
        ''' <summary>
        ''' Column 20.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PackGradeId As String = "PackGradeId"
        Public Const PackGradeCode As String = "PackGradeCode"
        Public Const PackGradeDescription As String = "PackGradeDescription"
        Public Const PackVarietyId As String = "PackVarietyId"
        Public Const PackVarietyCode As String = "PackVarietyCode"
        Public Const PackVarietyDescription As String = "PackVarietyDescription"
        Public Const PackProduceId As String = "PackProduceId"
        Public Const PackProduceCode As String = "PackProduceCode"
        Public Const PackProduceDescription As String = "PackProduceDescription"
        Public Const SubPackVarietyId As String = "SubPackVarietyId"
        Public Const SubPackVarietyCode As String = "SubPackVarietyCode"
        Public Const SubPackVarietyDescription As String = "SubPackVarietyDescription"
        Public Const SubPackGradeId As String = "SubPackGradeId"
        Public Const SubPackGradeCode As String = "SubPackGradeCode"
        Public Const SubPackGradeDescription As String = "SubPackGradeDescription"
        ''' <summary>
        ''' Column 37. ToArray()(37) returns this constant.
        ''' </summary>
        Public Const PackWeight As String = "PackWeight"
        Public Const PackHandlingUnitId As String = "PackHandlingUnitId"
        Public Const PackHandlingUnitCode As String = "PackHandlingUnitCode"
        Public Const PackHandlingUnitDescription As String = "PackHandlingUnitDescription"
        Public Const PackExternalProductCode As String = "PackExternalProductCode"
        Public Const PackExternalProductBarCode As String = "PackExternalProductBarCode"
        Public Const PackLabelProductText As String = "PackLabelProductText"
        ''' <summary>
        ''' Column 44.
        ''' </summary>
        Public Const PackrunStartDate As String = "PackrunStartDate"
        Public Const PackrunEndDate As String = "PackrunEndDate"
        ''' <summary>
        ''' Column 46.
        ''' </summary>
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PlantedDate As String = "PlantedDate"
        Public Const PlantingEndDate As String = "PlantingEndDate"
        ''' <summary>
        ''' Column 50.
        ''' </summary>
        Public Const NumberOfPlants As String = "NumberOfPlants"
        Public Const PutOutBy As String = "PutOutBy"
        Public Const PlantsWasted As String = "PlantsWasted"
        Public Const PlantsRemaining As String = "PlantsRemaining"
        ''' <summary>
        ''' Column 54.
        ''' </summary>
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        ''' <summary>
        ''' Column 69.
        ''' </summary>
        Public Const OrderId As String = "OrderId"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' Column 71.
        ''' </summary>
        Public Const DespatchId As String = "DespatchId"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const SubPackProduceId As String = "SubPackProduceId"
        Public Const SubPackProduceCode As String = "SubPackProduceCode"
        Public Const SubPackProduceDescription As String = "SubPackProduceDescription"
        Public Const SubPackHandlingUnitId As String = "SubPackHandlingUnitId"
        Public Const SubPackHandlingUnitCode As String = "SubPackHandlingUnitCode"
        Public Const SubPackHandlingUnitDescription As String = "SubPackHandlingUnitDescription"
        Public Const SubPackProductSizeId As String = "SubPackProductSizeId"
        Public Const SubPackProductSizeCode As String = "SubPackProductSizeCode"
        Public Const SubPackProductSizeDescription As String = "SubPackProductSizeDescription"
        ''' <summary>
        ''' Column 82.
        ''' </summary>
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackProductSizeId As String = "PackProductSizeId"
        Public Const PackProductSizeCode As String = "PackProductSizeCode"
        Public Const PackProductSizeDescription As String = "PackProductSizeDescription"
        ''' <summary>
        ''' Keeps the lower-case c, matching the column and the filter key.
        ''' </summary>
        Public Const SubcustomerId As String = "SubcustomerId"
        ''' <summary>
        ''' Column 89.
        ''' </summary>
        Public Const SubCustomerCode As String = "SubCustomerCode"
        Public Const SubCustomerDescription As String = "SubCustomerDescription"
        ''' <summary>
        ''' Column 91, the last entry in both selects and in ToArray.
        ''' </summary>
        Public Const OrderedQuantity As String = "OrderedQuantity"
        ''' <summary>
        ''' List Function string minus the Where clause
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PalletStatusID, PalletStatusDescription, PalletFacilityId, PalletFacilityCode, PalletFacilityDescription, PackQuantity, PackNumber, PackedOnDate, HarvestDate, PackStatusID, PackStatusDescription, PackProductId, PackProductCode, PackProductDescription, SubProductId, SubProductCode, SubProductDescription, SubProductQuantity, PackrunId, PackrunCode, PackGradeId, PackGradeCode, PackGradeDescription, PackVarietyId, PackVarietyCode, PackVarietyDescription, PackProduceId, PackProduceCode, PackProduceDescription, SubPackVarietyId, SubPackVarietyCode, SubPackVarietyDescription, SubPackGradeId, SubPackGradeCode, SubPackGradeDescription, PackWeight, PackHandlingUnitId, PackHandlingUnitCode, PackHandlingUnitDescription, PackExternalProductCode, PackExternalProductBarCode, PackLabelProductText, PackrunStartDate, PackrunEndDate, PlantingId, PlantingCode, PlantedDate, PlantingEndDate, NumberOfPlants, PutOutBy, PlantsWasted, PlantsRemaining, ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, OrderId, OrderNumber, DespatchId, DespatchRef, SubPackProduceId, SubPackProduceCode, SubPackProduceDescription, SubPackHandlingUnitId, SubPackHandlingUnitCode, SubPackHandlingUnitDescription, SubPackProductSizeId, SubPackProductSizeCode, SubPackProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, PackProductSizeId, PackProductSizeCode, PackProductSizeDescription, SubcustomerId, SubCustomerCode, SubCustomerDescription, OrderedQuantity FROM dbo.vw_SubPackReport"

        ''' <summary>
        ''' Returns all 92 column names in select order, so ToArray()(i) names the column at
        ''' ListAsDataTableColumnIndex i. For example, ToArray()(37) is "PackWeight".
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A new array is built on each call, so a caller can change the one it gets without
            ' affecting other callers.
            Return New String() {PalletId, _
                                 PalletNumber, _
                                 PalletStatusId, _
                                 PalletStatusDescription, _
                                 PalletFacilityId, _
                                 PalletFacilityCode, _
                                 PalletFacilityDescription, _
                                 PackQuantity, _
                                 PackNumber, _
                                 PackedOnDate, _
                                 HarvestDate, _
                                 PackStatusId, _
                                 PackStatusDescription, _
                                 PackProductId, _
                                 PackProductCode, _
                                 PackProductDescription, _
                                 SubProductId, _
                                 SubProductCode, _
                                 SubProductDescription, _
                                 SubProductQuantity, _
                                 PackrunId, _
                                 PackrunCode, _
                                 PackGradeId, _
                                 PackGradeCode, _
                                 PackGradeDescription, _
                                 PackVarietyId, _
                                 PackVarietyCode, _
                                 PackVarietyDescription, _
                                 PackProduceId, _
                                 PackProduceCode, _
                                 PackProduceDescription, _
                                 SubPackVarietyId, _
                                 SubPackVarietyCode, _
                                 SubPackVarietyDescription, _
                                 SubPackGradeId, _
                                 SubPackGradeCode, _
                                 SubPackGradeDescription, _
                                 PackWeight, _
                                 PackHandlingUnitId, _
                                 PackHandlingUnitCode, _
                                 PackHandlingUnitDescription, _
                                 PackExternalProductCode, _
                                 PackExternalProductBarCode, _
                                 PackLabelProductText, _
                                 PackrunStartDate, _
                                 PackrunEndDate, _
                                 PlantingId, _
                                 PlantingCode, _
                                 PlantedDate, _
                                 PlantingEndDate, _
                                 NumberOfPlants, _
                                 PutOutBy, _
                                 PlantsWasted, _
                                 PlantsRemaining, _
                                 ProductId, _
                                 ProductCode, _
                                 ProductDescription, _
                                 VarietyId, _
                                 VarietyCode, _
                                 VarietyDescription, _
                                 ProduceId, _
                                 ProduceCode, _
                                 ProduceDescription, _
                                 GradeId, _
                                 GradeCode, _
                                 GradeDescription, _
                                 ProductSizeId, _
                                 ProductSizeCode, _
                                 ProductSizeDescription, _
                                 OrderId, _
                                 OrderNumber, _
                                 DespatchId, _
                                 DespatchRef, _
                                 SubPackProduceId, _
                                 SubPackProduceCode, _
                                 SubPackProduceDescription, _
                                 SubPackHandlingUnitId, _
                                 SubPackHandlingUnitCode, _
                                 SubPackHandlingUnitDescription, _
                                 SubPackProductSizeId, _
                                 SubPackProductSizeCode, _
                                 SubPackProductSizeDescription, _
                                 HandlingUnitId, _
                                 HandlingUnitCode, _
                                 HandlingUnitDescription, _
                                 PackProductSizeId, _
                                 PackProductSizeCode, _
                                 PackProductSizeDescription, _
                                 SubcustomerId, _
                                 SubCustomerCode, _
                                 SubCustomerDescription, _
                                 OrderedQuantity}
        End Function

    End Class
#End Region

#Region " Enumeration of FieldNames as ColumnsIndex "

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable. No values
    ''' are given explicitly, so each member's number is its place in this list. The order must
    ''' match both select statements and FieldNames.ToArray, or every index after a mismatch reads
    ''' the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Position 0, the first column of the select.
        ''' </summary>
        PalletId
        ''' <summary>
        ''' Position 1.
        ''' </summary>
        PalletNumber
        ''' <summary>
        ''' Position 2. The member is spelled PalletStatusId, while the column itself is named
        ''' PalletStatusID.
        ''' </summary>
        PalletStatusId
        ''' <summary>
        ''' Position 3.
        ''' </summary>
        PalletStatusDescription
        ''' <summary>
        ''' Position 4.
        ''' </summary>
        PalletFacilityId
        ''' <summary>
        ''' Position 5.
        ''' </summary>
        PalletFacilityCode
        ''' <summary>
        ''' Position 6.
        ''' </summary>
        PalletFacilityDescription
        ''' <summary>
        ''' Position 7.
        ''' </summary>
        PackQuantity
        ''' <summary>
        ''' Position 8.
        ''' </summary>
        PackNumber
        ''' <summary>
        ''' Position 9.
        ''' </summary>
        PackedOnDate
        ''' <summary>
        ''' Position 10.
        ''' </summary>
        HarvestDate
        ''' <summary>
        ''' Position 11. The column is named PackStatusID.
        ''' </summary>
        PackStatusId
        ''' <summary>
        ''' Position 12.
        ''' </summary>
        PackStatusDescription
        ''' <summary>
        ''' Position 13.
        ''' </summary>
        PackProductId
        PackProductCode
        PackProductDescription
        ''' <summary>
        ''' Position 16.
        ''' </summary>
        SubProductId
        SubProductCode
        SubProductDescription
        ''' <summary>
        ''' Position 19.
        ''' </summary>
        SubProductQuantity
        ''' <summary>
        ''' Position 20.
        ''' </summary>
        PackrunId
        PackrunCode
        ''' <summary>
        ''' Position 22.
        ''' </summary>
        PackGradeId
        PackGradeCode
        PackGradeDescription
        ''' <summary>
        ''' Position 25.
        ''' </summary>
        PackVarietyId
        PackVarietyCode
        PackVarietyDescription
        ''' <summary>
        ''' Position 28.
        ''' </summary>
        PackProduceId
        PackProduceCode
        PackProduceDescription
        ''' <summary>
        ''' Position 31.
        ''' </summary>
        SubPackVarietyId
        SubPackVarietyCode
        SubPackVarietyDescription
        ''' <summary>
        ''' Position 34.
        ''' </summary>
        SubPackGradeId
        SubPackGradeCode
        SubPackGradeDescription
        ''' <summary>
        ''' Position 37.
        ''' </summary>
        PackWeight
        ''' <summary>
        ''' Position 38.
        ''' </summary>
        PackHandlingUnitId
        PackHandlingUnitCode
        PackHandlingUnitDescription
        ''' <summary>
        ''' Position 41.
        ''' </summary>
        PackExternalProductCode
        PackExternalProductBarCode
        ''' <summary>
        ''' Position 43.
        ''' </summary>
        PackLabelProductText
        ''' <summary>
        ''' Position 44.
        ''' </summary>
        PackrunStartDate
        ''' <summary>
        ''' Position 45.
        ''' </summary>
        PackrunEndDate
        ''' <summary>
        ''' Position 46.
        ''' </summary>
        PlantingId
        PlantingCode
        ''' <summary>
        ''' Position 48.
        ''' </summary>
        PlantedDate
        PlantingEndDate
        ''' <summary>
        ''' Position 50.
        ''' </summary>
        NumberOfPlants
        ''' <summary>
        ''' Position 51.
        ''' </summary>
        PutOutBy
        PlantsWasted
        ''' <summary>
        ''' Position 53.
        ''' </summary>
        PlantsRemaining
        ''' <summary>
        ''' Position 54.
        ''' </summary>
        ProductId
        ProductCode
        ProductDescription
        ''' <summary>
        ''' Position 57.
        ''' </summary>
        VarietyId
        VarietyCode
        VarietyDescription
        ''' <summary>
        ''' Position 60.
        ''' </summary>
        ProduceId
        ProduceCode
        ProduceDescription
        ''' <summary>
        ''' Position 63.
        ''' </summary>
        GradeId
        GradeCode
        GradeDescription
        ''' <summary>
        ''' Position 66.
        ''' </summary>
        ProductSizeId
        ProductSizeCode
        ProductSizeDescription
        ''' <summary>
        ''' Position 69.
        ''' </summary>
        OrderId
        OrderNumber
        ''' <summary>
        ''' Position 71.
        ''' </summary>
        DespatchId
        ''' <summary>
        ''' Position 72.
        ''' </summary>
        DespatchRef
        ''' <summary>
        ''' Position 73.
        ''' </summary>
        SubPackProduceId
        SubPackProduceCode
        SubPackProduceDescription
        ''' <summary>
        ''' Position 76.
        ''' </summary>
        SubPackHandlingUnitId
        SubPackHandlingUnitCode
        SubPackHandlingUnitDescription
        ''' <summary>
        ''' Position 79.
        ''' </summary>
        SubPackProductSizeId
        SubPackProductSizeCode
        SubPackProductSizeDescription
        ''' <summary>
        ''' Position 82.
        ''' </summary>
        HandlingUnitId
        HandlingUnitCode
        HandlingUnitDescription
        ''' <summary>
        ''' Position 85.
        ''' </summary>
        PackProductSizeId
        PackProductSizeCode
        PackProductSizeDescription
        ''' <summary>
        ''' Position 88.
        ''' </summary>
        SubcustomerId
        ''' <summary>
        ''' Position 89.
        ''' </summary>
        SubCustomerCode
        ''' <summary>
        ''' Position 90.
        ''' </summary>
        SubCustomerDescription
        ''' <summary>
        ''' Position 91, the last column. The enum has 92 members in all.
        ''' </summary>
        OrderedQuantity
    End Enum

#End Region

#End Region

End Class
