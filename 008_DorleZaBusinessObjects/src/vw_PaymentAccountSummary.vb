' Reads rows from the database view dbo.vw_PaymentAccountSummary into a DataTable and holds the
' filter, column-name and column-position helpers that belong to that query. A caller fills a
' FilterArguments object through typed properties, list setters and date-range methods. It then
' builds the outer class with system arguments and a transaction and passes the filter to
' ListAsDataTable, which turns it into WHERE text and runs a fixed 87-column SELECT.
' GetPropertysFieldName maps member names to view columns for filter expressions, FieldNames holds
' the same names as constants, and ListAsDataTableColumnIndex numbers the columns in SELECT order,
' so these lists must change together.
Imports System.Reflection
Imports DorleZa.Interfaces
Imports System.Collections.Generic
Imports DorleZa.BusinessObjects.DAL
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization


''' <summary>
''' DataContract opts the class into the data contract serializer, but no member here carries
''' DataMember. Serializing an instance therefore writes none of its fields, so the stored system
''' arguments and transaction never travel with it and a deserialized copy has both fields unset.
''' </summary>
<DataContract()> _
Public Class vw_PaymentAccountSummary

#Region "Base Load/Save"
    ''' <summary>
    ''' System arguments captured by the constructor and handed, unchanged, to both
    ''' Data.CreateCommand and Data.ExecuteDataTable on every ListAsDataTable call. Nothing in this
    ''' class reassigns the field after construction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction captured by the constructor. Every ListAsDataTable call on one instance passes
    ''' this same object to command creation and execution, so running a query under a different
    ''' transaction needs a new instance.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#End Region


#Region "Constants"
    ''' <summary>
    ''' View name that TableName returns and that every GetFilterValue, SetFilter and SetDateRange
    ''' call in FilterArguments passes as its first argument, so it is the key under which this
    ''' class's filters are stored. The SELECT strings spell dbo.vw_PaymentAccountSummary out on
    ''' their own and would not follow a change to this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentAccountSummary"
#End Region

#Region "Properties Field Name Function"

    ''' <summary>
    ''' Turns a member's Name into the view column to use in a filter expression. Only m.Name is
    ''' inspected, so a property, field or method with a listed name all map the same way. Most
    ''' names map to themselves. BrandId becomes BrandID and PerCwt becomes PerCWT, matching the
    ''' column spelling used in the SELECT. Any other name, for example TableName, falls to Case
    ''' Else and throws instead of returning.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Declared without a value. Each Case either assigns it or, in Case Else, throws, so the
        ' Return below never sees it unset.
        Dim fieldName As String
        ' String cases here are compared under the project's Option Compare setting, which decides
        ' whether a differently cased member name such as supplierid still matches.
        Select Case m.Name
            ' The cases follow the same order as the SELECT list, FieldNames.ToArray and
            ' ListAsDataTableColumnIndex, which makes a column missing from one list easy to spot
            ' by reading them side by side.
            Case "SupplierId"
                fieldName = "SupplierId"
            Case "SupplierCode"
                fieldName = "SupplierCode"
            Case "SupplierDescription"
                fieldName = "SupplierDescription"
            Case "PlantingId"
                fieldName = "PlantingId"
            Case "PlantingCode"
                fieldName = "PlantingCode"
            Case "VarietyId"
                fieldName = "VarietyId"
            Case "VarietyCode"
                fieldName = "VarietyCode"
            Case "VarietyDescription"
                fieldName = "VarietyDescription"
            Case "SubVarietyId"
                fieldName = "SubVarietyId"
            Case "SubVarietyCode"
                fieldName = "SubVarietyCode"
            Case "SubVarietyDescription"
                fieldName = "SubVarietyDescription"
            Case "SeasonId"
                fieldName = "SeasonId"
            Case "SeasonCode"
                fieldName = "SeasonCode"
            Case "PaymentAccountId"
                fieldName = "PaymentAccountId"
            Case "PaymentAccountCode"
                fieldName = "PaymentAccountCode"
            Case "PaymentAccountDescription"
                fieldName = "PaymentAccountDescription"
            Case "PackTypeId"
                fieldName = "PackTypeId"
            Case "PackTypeCode"
                fieldName = "PackTypeCode"
            Case "PackTypeDescription"
                fieldName = "PackTypeDescription"
            Case "GradeId"
                fieldName = "GradeId"
            Case "GradeCode"
                fieldName = "GradeCode"
            Case "GradeDescription"
                fieldName = "GradeDescription"
            Case "ProductSizeId"
                fieldName = "ProductSizeId"
            Case "ProductSizeCode"
                fieldName = "ProductSizeCode"
            Case "ProductSizeDescription"
                fieldName = "ProductSizeDescription"
            Case "HandlingUnitId"
                fieldName = "HandlingUnitId"
            Case "HandlingUnitCode"
                fieldName = "HandlingUnitCode"
            Case "HandlingUnitDescription"
                fieldName = "HandlingUnitDescription"
            ' Worked case: a member named BrandId enters here and leaves as "BrandID". The
            ' FilterArguments.BrandId property, FieldNames.BrandId and the SELECT all use that
            ' upper-case column spelling too, so a rename must touch all of them.
            Case "BrandId"
                fieldName = "BrandID"
            Case "BrandCode"
                fieldName = "BrandCode"
            Case "BrandDescription"
                fieldName = "BrandDescription"
            Case "ProductVarietyId"
                fieldName = "ProductVarietyId"
            Case "ProductVarietyCode"
                fieldName = "ProductVarietyCode"
            Case "ProductVarietyDescription"
                fieldName = "ProductVarietyDescription"
            Case "SoldProduceId"
                fieldName = "SoldProduceId"
            Case "SoldProduceCode"
                fieldName = "SoldProduceCode"
            Case "SoldProduceDescription"
                fieldName = "SoldProduceDescription"
            Case "ProductWeight"
                fieldName = "ProductWeight"
            Case "ReceivedTce"
                fieldName = "ReceivedTce"
            Case "ReceivedUnits"
                fieldName = "ReceivedUnits"
            Case "ReceivedWeight"
                fieldName = "ReceivedWeight"
            Case "PickTypeId"
                fieldName = "PickTypeId"
            Case "InwardsReceiptId"
                fieldName = "InwardsReceiptId"
            Case "InwardsReceiptNumber"
                fieldName = "InwardsReceiptNumber"
            Case "ReceiptedDate"
                fieldName = "ReceiptedDate"
            Case "SoldTce"
                fieldName = "SoldTce"
            Case "SoldUnits"
                fieldName = "SoldUnits"
            Case "UnitPrice"
                fieldName = "UnitPrice"
            ' Worked case: a member named PerCwt maps to "PerCWT". This is one of only two cases
            ' whose output differs from the input name, the other being BrandId.
            Case "PerCwt"
                fieldName = "PerCWT"
            Case "GrossSales"
                fieldName = "GrossSales"
            Case "SalesTotal"
                fieldName = "SalesTotal"
            Case "SalesActual"
                fieldName = "SalesActual"
            Case "PaidToDate"
                fieldName = "PaidToDate"
            Case "PaymentDue"
                fieldName = "PaymentDue"
            Case "FreightChargeTypeId"
                fieldName = "FreightChargeTypeId"
            Case "PaymentInvoiceId"
                fieldName = "PaymentInvoiceId"
            Case "SupplierModuleId"
                fieldName = "SupplierModuleId"
            Case "SupplierModuleCode"
                fieldName = "SupplierModuleCode"
            Case "SupplierModuleDescription"
                fieldName = "SupplierModuleDescription"
            Case "InvoiceDate"
                fieldName = "InvoiceDate"
            Case "Type"
                fieldName = "Type"
            Case "PickTypeCode"
                fieldName = "PickTypeCode"
            Case "PickTypeDescription"
                fieldName = "PickTypeDescription"
            Case "ProduceId"
                fieldName = "ProduceId"
            Case "ProduceCode"
                fieldName = "ProduceCode"
            Case "ProduceDescription"
                fieldName = "ProduceDescription"
            Case "Advanced"
                fieldName = "Advanced"
            Case "ProductId"
                fieldName = "ProductId"
            Case "PricePerTce"
                fieldName = "PricePerTce"
            Case "DespatchId"
                fieldName = "DespatchId"
            Case "PackedDate"
                fieldName = "PackedDate"
            Case "HarvestDate"
                fieldName = "HarvestDate"
            Case "DespatchRef"
                fieldName = "DespatchRef"
            Case "DespatchDate"
                fieldName = "DespatchDate"
            Case "GrossLessDespatchCosts"
                fieldName = "GrossLessDespatchCosts"
            Case "SoldWeight"
                fieldName = "SoldWeight"
            ' IsSnapshot only gets its column name here. Its Boolean type and DbType.Boolean come
            ' from the FilterArguments.IsSnapshot property, not from this mapping.
            Case "IsSnapshot"
                fieldName = "IsSnapshot"
            ' The three Unrounded names map to their own columns, separate from SoldUnits, SoldTce
            ' and SoldWeight, so an expression on SoldUnits is never redirected to
            ' SoldUnitsUnrounded or the reverse.
            Case "SoldUnitsUnrounded"
                fieldName = "SoldUnitsUnrounded"
            Case "SoldTceUnrounded"
                fieldName = "SoldTceUnrounded"
            Case "SoldWeightUnrounded"
                fieldName = "SoldWeightUnrounded"
            Case "Subsidy"
                fieldName = "Subsidy"
            Case "SubsidyCode"
                fieldName = "SubsidyCode"
            Case "SubsidyDescription"
                fieldName = "SubsidyDescription"
            Case "PaymentAccountPaymentId"
                fieldName = "PaymentAccountPaymentId"
            Case "ReceiptPickTypeId"
                fieldName = "ReceiptPickTypeId"
            Case "ReceiptPickTypeCode"
                fieldName = "ReceiptPickTypeCode"
            Case "ReceiptPickTypeDescription"
                fieldName = "ReceiptPickTypeDescription"
            ' Reached by any member name not listed above, including an empty name. The message
            ' quotes m.Name so the caller can see which member the expression used. A column newly
            ' added to the view cannot be used in such expressions until it gets its own Case.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        ' Only reached after a Case assigned fieldName, because Case Else leaves the function by
        ' throwing.
        Return fieldName
    End Function

#End Region

    ''' <summary>
    ''' Gives the runtime type name, so an instance of this class prints as
    ''' vw_PaymentAccountSummary. A class deriving from it would print its own name rather than the
    ''' value of TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant, for code that holds an object rather than
    ''' the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed view SELECT under the stored system arguments and transaction and returns the
    ''' rows as a DataTable. filterArgs supplies the WHERE text through
    ''' Data.CreateWhereFromArrayList and is also passed again to Data.CreateCommand alongside that
    ''' text. Columns come back in the order listed in ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Holds the SELECT ... FROM text with no WHERE clause. The filter is kept in its own
        ' string, and both are handed separately to Data.CreateCommand.
        Dim fieldSelect As String
        Dim whereFilter As String
        ' Passed as an empty string, so this method supplies no ordering text of its own.
        Dim orderBy As String = String.Empty
        ' Also passed empty, so this method asks for no grouping and reads the view's rows as they
        ' are.
        Dim groupBy As String = String.Empty

        ' Lists 87 columns in exactly the order of ListAsDataTableColumnIndex, SupplierId at 0
        ' through ReceiptPickTypeDescription at 86. Inserting or moving a column here shifts every
        ' later position, so the enum, FieldNames.ToArray and OpenRecordSelect must be changed
        ' with it. Each column is prefixed with dbo.vw_PaymentAccountSummary, and the pieces are
        ' joined with & across the line breaks, so each piece must keep its separating comma or
        ' space.
        fieldSelect = "SELECT  dbo.vw_PaymentAccountSummary.SupplierId, dbo.vw_PaymentAccountSummary.SupplierCode, dbo.vw_PaymentAccountSummary.SupplierDescription, dbo.vw_PaymentAccountSummary.PlantingId, dbo.vw_PaymentAccountSummary.PlantingCode, dbo.vw_PaymentAccountSummary.VarietyId, dbo.vw_PaymentAccountSummary.VarietyCode, dbo.vw_PaymentAccountSummary.VarietyDescription, dbo.vw_PaymentAccountSummary.SubVarietyId, dbo.vw_PaymentAccountSummary.SubVarietyCode, dbo.vw_PaymentAccountSummary.SubVarietyDescription, dbo.vw_PaymentAccountSummary.SeasonId, dbo.vw_PaymentAccountSummary.SeasonCode, dbo.vw_PaymentAccountSummary.PaymentAccountId, dbo.vw_PaymentAccountSummary.PaymentAccountCode, dbo.vw_PaymentAccountSummary.PaymentAccountDescription, dbo.vw_PaymentAccountSummary.PackTypeId, dbo.vw_PaymentAccountSummary.PackTypeCode, dbo.vw_PaymentAccountSummary.PackTypeDescription, dbo.vw_PaymentAccountSummary.GradeId, dbo.vw_PaymentAccountSummary.GradeCode, dbo.vw_PaymentAccountSummary.GradeDescription, dbo.vw_PaymentAccountSummary.ProductSizeId, dbo.vw_PaymentAccountSummary.ProductSizeCode, dbo.vw_PaymentAccountSummary.ProductSizeDescription, dbo.vw_PaymentAccountSummary.HandlingUnitId, dbo.vw_PaymentAccountSummary.HandlingUnitCode, dbo.vw_PaymentAccountSummary.HandlingUnitDescription, dbo.vw_PaymentAccountSummary.BrandID, dbo.vw_PaymentAccountSummary.BrandCode, dbo.vw_PaymentAccountSummary.BrandDescription, dbo.vw_PaymentAccountSummary.ProductVarietyId, dbo.vw_PaymentAccountSummary.ProductVarietyCode, dbo.vw_PaymentAccountSummary.ProductVarietyDescription, " _
                  & "dbo.vw_PaymentAccountSummary.SoldProduceId, dbo.vw_PaymentAccountSummary.SoldProduceCode, dbo.vw_PaymentAccountSummary.SoldProduceDescription, dbo.vw_PaymentAccountSummary.ProductWeight, dbo.vw_PaymentAccountSummary.ReceivedTce, dbo.vw_PaymentAccountSummary.ReceivedUnits, dbo.vw_PaymentAccountSummary.ReceivedWeight, dbo.vw_PaymentAccountSummary.PickTypeId, dbo.vw_PaymentAccountSummary.InwardsReceiptId, dbo.vw_PaymentAccountSummary.InwardsReceiptNumber, dbo.vw_PaymentAccountSummary.ReceiptedDate, dbo.vw_PaymentAccountSummary.SoldTce, dbo.vw_PaymentAccountSummary.SoldUnits, dbo.vw_PaymentAccountSummary.UnitPrice, dbo.vw_PaymentAccountSummary.PerCWT, dbo.vw_PaymentAccountSummary.GrossSales, dbo.vw_PaymentAccountSummary.SalesTotal, dbo.vw_PaymentAccountSummary.SalesActual, dbo.vw_PaymentAccountSummary.PaidToDate, dbo.vw_PaymentAccountSummary.PaymentDue, dbo.vw_PaymentAccountSummary.FreightChargeTypeId, dbo.vw_PaymentAccountSummary.PaymentInvoiceId, dbo.vw_PaymentAccountSummary.SupplierModuleId, dbo.vw_PaymentAccountSummary.SupplierModuleCode, dbo.vw_PaymentAccountSummary.SupplierModuleDescription, dbo.vw_PaymentAccountSummary.InvoiceDate, dbo.vw_PaymentAccountSummary.Type" _
                  & ", dbo.vw_PaymentAccountSummary.PickTypeCode, dbo.vw_PaymentAccountSummary.PickTypeDescription, dbo.vw_PaymentAccountSummary.ProduceId, dbo.vw_PaymentAccountSummary.ProduceCode, dbo.vw_PaymentAccountSummary.ProduceDescription, dbo.vw_PaymentAccountSummary.Advanced, dbo.vw_PaymentAccountSummary.ProductId, dbo.vw_PaymentAccountSummary.PricePerTce, dbo.vw_PaymentAccountSummary.DespatchId, dbo.vw_PaymentAccountSummary.PackedDate, dbo.vw_PaymentAccountSummary.HarvestDate, dbo.vw_PaymentAccountSummary.DespatchRef, dbo.vw_PaymentAccountSummary.DespatchDate, dbo.vw_PaymentAccountSummary.GrossLessDespatchCosts, dbo.vw_PaymentAccountSummary.SoldWeight, dbo.vw_PaymentAccountSummary.IsSnapshot, dbo.vw_PaymentAccountSummary.SoldUnitsUnrounded, dbo.vw_PaymentAccountSummary.SoldTceUnrounded, dbo.vw_PaymentAccountSummary.SoldWeightUnrounded, dbo.vw_PaymentAccountSummary.Subsidy, dbo.vw_PaymentAccountSummary.SubsidyCode" _
                  & ", dbo.vw_PaymentAccountSummary.SubsidyDescription, dbo.vw_PaymentAccountSummary.PaymentAccountPaymentId, dbo.vw_PaymentAccountSummary.ReceiptPickTypeId, dbo.vw_PaymentAccountSummary.ReceiptPickTypeCode, dbo.vw_PaymentAccountSummary.ReceiptPickTypeDescription" _
                  & " FROM dbo.vw_PaymentAccountSummary"


        ' Built before the Try block. An exception raised while turning filterArgs into WHERE text
        ' therefore reaches the caller as it was thrown, not rewrapped by the Catch below.
        whereFilter = Data.CreateWhereFromArrayList(filterArgs)

        ' Covers command creation and execution only. Errors from either step end in the Catch,
        ' which replaces them with a new Exception.
        Try
            ' The Using block disposes the command whether ExecuteDataTable returns or throws. The
            ' same mSysArgs and mdbTransaction are passed to this call and to the execution below,
            ' so both run against the same connection context.
            Using dbComm As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, fieldSelect, whereFilter, orderBy, groupBy)
                ' CommandTimeout is in seconds, so 300 lets the view query run for up to five
                ' minutes before the provider gives up. Raising it is what keeps slow, wide reads
                ' of this view from timing out at the provider's shorter default.
                dbComm.CommandTimeout = 300
                ' The Return sits inside Using, so the DataTable is produced first and the command
                ' is disposed as the method exits.
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception whose Message matches the original. The original
            ' exception is not passed as InnerException, so its type and stack trace are not
            ' carried onward, and catch blocks upstream that look for a specific database
            ' exception type will not match it.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' The only constructor. ListAsDataTable needs both stored values, so every instance must be
    ''' built with the system arguments and the transaction it should run under.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Kept for the lifetime of the instance and read on every query.
        mSysArgs = sysArgs
        ' Stored as given. This class neither opens, commits nor disposes the transaction, so
        ' whoever created it keeps control of its lifetime.
        mdbTransaction = transaction
    End Sub

#Region "Filter Class"

#Region "Filter Class Code"

    ''' <summary>
    ''' Summary description for vw_PaymentAccountSummary_FilterArguments
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Filters the SupplierId field. The default arithOperator is "="
        ''' </summary>
        <DisplayName("False"), RadPropertyKey("vw_PaymentAccountSummary", "SupplierId")> _
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the stored filter value for column SupplierId under TABLE_NAME, passing 0
                ' as the last argument, as every Integer getter here does. The arithOperator
                ' parameter is not used when reading, so args.SupplierId(">") and args.SupplierId
                ' return the same value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                ' Worked call: args.SupplierId(">") = 12 becomes SetFilter(TABLE_NAME,
                ' "SupplierId", DbType.Int32, 12, ">"), and writing args.SupplierId = 12 sends "="
                ' instead. The operator text is passed on unchanged, with no check here.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Stores a whole list against the same SupplierId column used by the single-value
                ' property, with DbType.Int32 and the name SupplierIds given twice as extra
                ' arguments. The property is WriteOnly, so a list once set cannot be read back
                ' through this class.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                ' String getters pass String.Empty as the last argument instead of the 0 used by
                ' Integer getters.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                ' DbType.AnsiString marks the value as non-Unicode text. Every String filter in
                ' this class uses it, so any new text column added here should follow the same
                ' choice.
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                ' Looks up column SupplierDescription, the same column name the setter below
                ' writes, so getter and setter refer to one stored entry.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                ' Worked call: args.SupplierDescription("<>") = "X" becomes SetFilter(TABLE_NAME,
                ' "SupplierDescription", DbType.AnsiString, "X", "<>").
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PlantingId field. The default arithOperator is "="
        ''' </summary>
        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                ' Column PlantingId is read with 0 as the last argument. The optional operator has
                ' no effect on the read.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                ' Records a PlantingId filter. The default "=" applies whenever the caller writes
                ' args.PlantingId = value without an operator.
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PlantingId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form for PlantingId targets the same column as PlantingId above, so
                ' setting both on one object places two entries on that column.
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PlantingCode field. The default arithOperator is "="
        ''' </summary>
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                ' PlantingCode has no list form; only single-value text filters exist for this
                ' column.
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", String.Empty)
            End Get
            Set(value As String)
                ' Any operator text, such as "<>", reaches SetFilter exactly as written.
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the VarietyId field. The default arithOperator is "="
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads VarietyId. The column string here and in the setter must match the SELECT
                ' text for the WHERE clause to name a real column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                ' Worked call: args.VarietyId(">=") = 3 passes DbType.Int32, the value 3 and ">="
                ' to SetFilter.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the VarietyId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' VarietyIds writes the list under column VarietyId with the name VarietyIds given
                ' twice, following the pattern of every list setter in this class.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the VarietyCode field. The default arithOperator is "="
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the VarietyDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                ' VarietyDescription is read with String.Empty as the last argument.
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubVarietyId field. The default arithOperator is "="
        ''' </summary>
        Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' SubVarietyId is a separate column from VarietyId, so filtering one leaves the
                ' other unfiltered.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubVarietyId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list setter shares the SubVarietyId column with the single-value property
                ' above.
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubVarietyCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubVarietyDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SeasonId field. The default arithOperator is "="
        ''' </summary>
        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                ' SeasonId is read with 0 as the last argument, like every other Integer filter in
                ' the class.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SeasonId", 0)
            End Get
            Set(value As Integer)
                ' Worked call: args.SeasonId = 7 becomes SetFilter(TABLE_NAME, "SeasonId",
                ' DbType.Int32, 7, "=").
                SetFilter(TABLE_NAME, "SeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SeasonId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Sets a list of seasons on column SeasonId. The list cannot be read back, since
                ' the property is WriteOnly.
                SetFilter(TABLE_NAME, "SeasonId", DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SeasonCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeasonCode", String.Empty)
            End Get
            Set(value As String)
                ' SeasonCode is stored as AnsiString with whatever operator the caller gives.
                SetFilter(TABLE_NAME, "SeasonCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountId field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
            Get
                ' PaymentAccountId is read back from the same column entry the setter below
                ' writes.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(value As Integer)
                ' Records the payment account filter. The Integer value is sent with DbType.Int32.
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form lets one query cover several payment accounts through column
                ' PaymentAccountId.
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountCode field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentAccountCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentAccountCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentAccountCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentAccountDescription(Optional arithOperator As String = "=") As String
            Get
                ' PaymentAccountDescription has no list form; only single text values can be set.
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentAccountDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentAccountDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackTypeId field. The default arithOperator is "="
        ''' </summary>
        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' PackTypeId is read with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackTypeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Writes a list for column PackTypeId with the name PackTypeIds given twice.
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackTypeCode field. The default arithOperator is "="
        ''' </summary>
        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackTypeDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the GradeId field. The default arithOperator is "="
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' GradeId getter; the optional operator has no effect on what is returned.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                ' Worked call: args.GradeId("<") = 4 reaches SetFilter as DbType.Int32, value 4,
                ' operator "<".
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the GradeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' GradeIds stores its list against column GradeId.
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the GradeCode field. The default arithOperator is "="
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the GradeDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductSizeId field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' ProductSizeId is read back by column name under TABLE_NAME.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductSizeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list setter for ProductSizeId uses the singular column name with the plural
                ' name twice, as the other list setters do.
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductSizeCode field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductSizeDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the HandlingUnitId field. The default arithOperator is "="
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                ' HandlingUnitId getter, with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the HandlingUnitId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' HandlingUnitIds puts a list on column HandlingUnitId.
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the HandlingUnitCode field. The default arithOperator is "="
        ''' </summary>
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the HandlingUnitDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the BrandID field. The default arithOperator is "="
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                ' The column string here is BrandID, not the property name BrandId, because it
                ' must match the view column written in the SELECT and returned by
                ' GetPropertysFieldName.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Integer)
                ' Worked call: args.BrandId = 9 becomes SetFilter(TABLE_NAME, "BrandID",
                ' DbType.Int32, 9, "="), using the upper-case column spelling.
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the BrandID field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form also targets column BrandID, while its extra name arguments keep
                ' the property spelling BrandIds.
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the BrandCode field. The default arithOperator is "="
        ''' </summary>
        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the BrandDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductVarietyId field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' ProductVarietyId is read with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductVarietyId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property ProductVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' ProductVarietyIds writes its list to column ProductVarietyId.
                SetFilter(TABLE_NAME, "ProductVarietyId", DbType.Int32, value, arithOperator, "ProductVarietyIds", "ProductVarietyIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductVarietyCode field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductVarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductVarietyDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductVarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldProduceId field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' SoldProduceId is a separate column from ProduceId further down, so each needs
                ' its own filter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SoldProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SoldProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldProduceId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property SoldProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list setter targets column SoldProduceId with the name SoldProduceIds given
                ' twice.
                SetFilter(TABLE_NAME, "SoldProduceId", DbType.Int32, value, arithOperator, "SoldProduceIds", "SoldProduceIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldProduceCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SoldProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SoldProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldProduceDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SoldProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SoldProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductWeight field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal getters pass Decimal.Zero as the last argument.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Decimal values go out with DbType.Decimal. Worked call: args.ProductWeight(">")
                ' = 2.5D passes 2.5 and ">".
                SetFilter(TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceivedTce field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceivedTce(Optional arithOperator As String = "=") As Decimal
            Get
                ' ReceivedTce is read as Decimal with Decimal.Zero as the last argument.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedTce", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceivedUnits field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceivedUnits(Optional arithOperator As String = "=") As Decimal
            Get
                ' ReceivedUnits is typed Decimal here rather than Integer, so fractional unit
                ' counts can be set as filter values.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedUnits", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceivedWeight field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceivedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Records a ReceivedWeight filter with DbType.Decimal.
                SetFilter(TABLE_NAME, "ReceivedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PickTypeId field. The default arithOperator is "="
        ''' </summary>
        Public Property PickTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' PickTypeId is a separate column from ReceiptPickTypeId near the end of the
                ' class.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PickTypeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PickTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' PickTypeIds writes a list to column PickTypeId.
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator, "PickTypeIds", "PickTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the InwardsReceiptId field. The default arithOperator is "="
        ''' </summary>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                ' InwardsReceiptId getter, with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the InwardsReceiptId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form targets column InwardsReceiptId, so several receipts can be
                ' selected at once.
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the InwardsReceiptNumber field. The default arithOperator is "="
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                ' InwardsReceiptNumber is a text column, so it is stored as AnsiString, unlike the
                ' Integer InwardsReceiptId.
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceiptedDate field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date getters pass Date.MinValue as the last argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Date values go out with DbType.DateTime and the chosen operator. For example,
                ' args.ReceiptedDate(">=") = d passes d with ">=".
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range for the ReceiptedDate field
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            ' Hands both dates to SetDateRange for column ReceiptedDate. Whether the ends are
            ' inclusive, and whether fromDate must come before toDate, is decided there and not
            ' checked here.
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters the SoldTce field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldTce(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldTce is read with Decimal.Zero as the last argument. SoldTceUnrounded is a
                ' different column.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldTce", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldUnits field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldUnits(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldUnits filters the rounded column. SoldUnitsUnrounded has its own property
                ' further down.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldUnits", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the UnitPrice field. The default arithOperator is "="
        ''' </summary>
        Public Property UnitPrice(Optional arithOperator As String = "=") As Decimal
            Get
                ' UnitPrice getter, typed Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "UnitPrice", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PerCWT field. The default arithOperator is "="
        ''' </summary>
        Public Property PerCwt(Optional arithOperator As String = "=") As Decimal
            Get
                ' The column string is PerCWT, matching the SELECT and the PerCwt case of
                ' GetPropertysFieldName, while the property keeps the mixed-case name PerCwt.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PerCWT", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Worked call: args.PerCwt = 1.2D becomes SetFilter(TABLE_NAME, "PerCWT",
                ' DbType.Decimal, 1.2, "=").
                SetFilter(TABLE_NAME, "PerCWT", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the GrossSales field. The default arithOperator is "="
        ''' </summary>
        Public Property GrossSales(Optional arithOperator As String = "=") As Decimal
            Get
                ' GrossSales is read as Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossSales", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "GrossSales", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SalesTotal field. The default arithOperator is "="
        ''' </summary>
        Public Property SalesTotal(Optional arithOperator As String = "=") As Decimal
            Get
                ' SalesTotal is a separate column from SalesActual just below, so filtering one
                ' leaves the other untouched.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SalesTotal", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SalesTotal", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SalesActual field. The default arithOperator is "="
        ''' </summary>
        Public Property SalesActual(Optional arithOperator As String = "=") As Decimal
            Get
                ' SalesActual getter, with Decimal.Zero as the last argument.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SalesActual", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SalesActual", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaidToDate field. The default arithOperator is "="
        ''' </summary>
        Public Property PaidToDate(Optional arithOperator As String = "=") As Decimal
            Get
                ' PaidToDate is read as Decimal. Its name describes an amount, and it is filtered
                ' as a number, not as a date.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PaidToDate", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PaidToDate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentDue field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentDue(Optional arithOperator As String = "=") As Decimal
            Get
                ' PaymentDue getter, typed Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PaymentDue", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Worked call: args.PaymentDue(">") = 0D passes the value 0 with operator ">" to
                ' SetFilter.
                SetFilter(TABLE_NAME, "PaymentDue", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the FreightChargeTypeId field. The default arithOperator is "="
        ''' </summary>
        Public Property FreightChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' FreightChargeTypeId is read with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the FreightChargeTypeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property FreightChargeTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form writes to column FreightChargeTypeId.
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator, "FreightChargeTypeIds", "FreightChargeTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentInvoiceId field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentInvoiceId(Optional arithOperator As String = "=") As Integer
            Get
                ' PaymentInvoiceId getter, typed Integer.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentInvoiceId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PaymentInvoiceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' PaymentInvoiceIds sets a list on column PaymentInvoiceId.
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierModuleId field. The default arithOperator is "="
        ''' </summary>
        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                ' SupplierModuleId is a separate column from SupplierId, each with its own filter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierModuleId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list setter targets column SupplierModuleId.
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierModuleCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SupplierModuleDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the InvoiceDate field. The default arithOperator is "="
        ''' </summary>
        Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                ' InvoiceDate is read with Date.MinValue as the last argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range for the InvoiceDate field
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
            ' Passes the range for column InvoiceDate to SetDateRange, with no ordering check on
            ' the two dates here.
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters the Type field. The default arithOperator is "="
        ''' </summary>
        Public Property Type(Optional arithOperator As String = "=") As String
            Get
                ' The property named Type sits inside a class and refers only to the view column
                ' Type. Its getter and setter both use that column string.
                Return GetFilterValue(Of String)(TABLE_NAME, "Type", String.Empty)
            End Get
            Set(value As String)
                ' Type is stored as AnsiString text with the chosen operator.
                SetFilter(TABLE_NAME, "Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PickTypeCode field. The default arithOperator is "="
        ''' </summary>
        Public Property PickTypeCode(Optional arithOperator As String = "=") As String
            Get
                ' PickTypeCode getter, with String.Empty as the last argument.
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PickTypeDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property PickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProduceId field. The default arithOperator is "="
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' ProduceId getter; compare SoldProduceId, which filters a different column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProduceId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' ProduceIds writes a list to column ProduceId.
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProduceCode field. The default arithOperator is "="
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProduceDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the Advanced field. The default arithOperator is "="
        ''' </summary>
        Public Property Advanced(Optional arithOperator As String = "=") As Decimal
            Get
                ' Advanced is typed Decimal and filtered with DbType.Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Advanced", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Advanced", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductId field. The default arithOperator is "="
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' ProductId getter, with 0 as the last argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ProductId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form targets column ProductId.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PricePerTce field. The default arithOperator is "="
        ''' </summary>
        Public Property PricePerTce(Optional arithOperator As String = "=") As Decimal
            Get
                ' PricePerTce is read as Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerTce", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PricePerTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the DespatchId field. The default arithOperator is "="
        ''' </summary>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' DespatchId getter, typed Integer.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the DespatchId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' DespatchIds sets a list on column DespatchId.
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackedDate field. The default arithOperator is "="
        ''' </summary>
        Public Property PackedDate(Optional arithOperator As String = "=") As Date
            Get
                ' PackedDate is read with Date.MinValue as the last argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range for the PackedDate field
        ''' </summary>
        Public Sub PackedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sends the PackedDate range to SetDateRange, which decides how the two ends are
            ' applied.
            SetDateRange(TABLE_NAME, "PackedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters the HarvestDate field. The default arithOperator is "="
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                ' HarvestDate getter, typed Date.
                Return GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range for the HarvestDate field
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            ' Range form for column HarvestDate. A single-value HarvestDate filter from the setter
            ' above is a separate call on the same column.
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters the DespatchRef field. The default arithOperator is "="
        ''' </summary>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                ' DespatchRef is text, unlike the Integer DespatchId, and is stored as AnsiString.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the DespatchDate field. The default arithOperator is "="
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' DespatchDate getter, with Date.MinValue as the last argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range for the DespatchDate field
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            ' Passes both ends of the DespatchDate range to SetDateRange unchanged.
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters the GrossLessDespatchCosts field. The default arithOperator is "="
        ''' </summary>
        Public Property GrossLessDespatchCosts(Optional arithOperator As String = "=") As Decimal
            Get
                ' GrossLessDespatchCosts is read as Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossLessDespatchCosts", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "GrossLessDespatchCosts", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldWeight field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldWeight filters the rounded column. SoldWeightUnrounded has its own property.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the IsSnapshot field. The default arithOperator is "="
        ''' </summary>
        Public Property IsSnapshot(Optional arithOperator As String = "=") As Boolean
            Get
                ' IsSnapshot is the only Boolean filter in the class, and its getter passes False
                ' as the last argument.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsSnapshot", False)
            End Get
            Set(value As Boolean)
                ' Worked call: args.IsSnapshot = True becomes SetFilter(TABLE_NAME, "IsSnapshot",
                ' DbType.Boolean, True, "=").
                SetFilter(TABLE_NAME, "IsSnapshot", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldUnitsUnrounded field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldUnitsUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldUnitsUnrounded getter, typed Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldUnitsUnrounded", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldUnitsUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldTceUnrounded field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldTceUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldTceUnrounded is read as Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldTceUnrounded", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldTceUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SoldWeightUnrounded field. The default arithOperator is "="
        ''' </summary>
        Public Property SoldWeightUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                ' SoldWeightUnrounded getter, with Decimal.Zero as the last argument.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldWeightUnrounded", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "SoldWeightUnrounded", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the Subsidy field. The default arithOperator is "="
        ''' </summary>
        Public Property Subsidy(Optional arithOperator As String = "=") As Decimal
            Get
                ' Subsidy is a Decimal amount. SubsidyCode and SubsidyDescription below are
                ' separate text columns.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Subsidy", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Subsidy", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubsidyCode field. The default arithOperator is "="
        ''' </summary>
        Public Property SubsidyCode(Optional arithOperator As String = "=") As String
            Get
                ' SubsidyCode getter, with String.Empty as the last argument.
                Return GetFilterValue(Of String)(TABLE_NAME, "SubsidyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubsidyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the SubsidyDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property SubsidyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubsidyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubsidyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountPaymentId field. The default arithOperator is "="
        ''' </summary>
        Public Property PaymentAccountPaymentId(Optional arithOperator As String = "=") As Integer
            Get
                ' PaymentAccountPaymentId getter, typed Integer.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountPaymentId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PaymentAccountPaymentId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property PaymentAccountPaymentIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form writes to column PaymentAccountPaymentId, with the plural name
                ' given twice.
                SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator, "PaymentAccountPaymentIds", "PaymentAccountPaymentIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceiptPickTypeId field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceiptPickTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' ReceiptPickTypeId is a separate column from PickTypeId, so each has its own
                ' filter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReceiptPickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceiptPickTypeId field with a list of values. The default arithOperator is "="
        ''' </summary>
        Public WriteOnly Property ReceiptPickTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' ReceiptPickTypeIds sets a list on column ReceiptPickTypeId.
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator, "ReceiptPickTypeIds", "ReceiptPickTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceiptPickTypeCode field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceiptPickTypeCode(Optional arithOperator As String = "=") As String
            Get
                ' ReceiptPickTypeCode getter, with String.Empty as the last argument.
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReceiptPickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the ReceiptPickTypeDescription field. The default arithOperator is "="
        ''' </summary>
        Public Property ReceiptPickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeDescription", String.Empty)
            End Get
            Set(value As String)
                ' The last text filter in the class. Its column is also the last entry of the
                ' SELECT, at position 86.
                SetFilter(TABLE_NAME, "ReceiptPickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Parameterless constructor that adds nothing of its own. A new object starts with
        ''' whatever state BaseFilterArguments gives it, and filters appear only as properties are
        ''' set.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class
#End Region

#End Region

#Region "Field Names Class"

    ''' <summary>
    ''' Available fields for vw_PaymentAccountSummary.
    ''' </summary>
    Public Class FieldNames
        Public Const TotalPaymentAccountCosts As String = "TotalPaymentAccountCosts"
        Public Const PaymentAccountCostPerUnit As String = "PaymentAccountCostPerUnit"
        Public Const PaymentAccountCostPerTCE As String = "PaymentAccountCostPerTCE"
        Public Const UnitCharge As String = "UnitCharge"
        ''' <summary>
        ''' Each constant holds the column name exactly as the SELECT writes it, so it can index a
        ''' DataTable column by name.
        ''' </summary>
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const SeasonId As String = "SeasonId"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PaymentAccountCode As String = "PaymentAccountCode"
        Public Const PaymentAccountDescription As String = "PaymentAccountDescription"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        ''' <summary>
        ''' The value is BrandID, matching the view column rather than the constant's own name.
        ''' </summary>
        Public Const BrandId As String = "BrandID"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ProductVarietyId As String = "ProductVarietyId"
        Public Const ProductVarietyCode As String = "ProductVarietyCode"
        Public Const ProductVarietyDescription As String = "ProductVarietyDescription"
        Public Const SoldProduceId As String = "SoldProduceId"
        Public Const SoldProduceCode As String = "SoldProduceCode"
        Public Const SoldProduceDescription As String = "SoldProduceDescription"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const ReceivedTce As String = "ReceivedTce"
        Public Const ReceivedUnits As String = "ReceivedUnits"
        Public Const ReceivedWeight As String = "ReceivedWeight"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SoldTce As String = "SoldTce"
        Public Const SoldUnits As String = "SoldUnits"
        Public Const UnitPrice As String = "UnitPrice"
        ''' <summary>
        ''' The value is PerCWT, the column spelling, not the constant name PerCwt.
        ''' </summary>
        Public Const PerCwt As String = "PerCWT"
        Public Const GrossSales As String = "GrossSales"
        Public Const SalesTotal As String = "SalesTotal"
        Public Const SalesActual As String = "SalesActual"
        Public Const PaidToDate As String = "PaidToDate"
        Public Const PaymentDue As String = "PaymentDue"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const InvoiceDate As String = "InvoiceDate"
        ''' <summary>
        ''' A constant named Type inside FieldNames refers only to the view column Type.
        ''' </summary>
        Public Const Type As String = "Type"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const Advanced As String = "Advanced"
        Public Const ProductId As String = "ProductId"
        Public Const PricePerTce As String = "PricePerTce"
        Public Const DespatchId As String = "DespatchId"
        Public Const PackedDate As String = "PackedDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const GrossLessDespatchCosts As String = "GrossLessDespatchCosts"
        Public Const SoldWeight As String = "SoldWeight"
        Public Const IsSnapshot As String = "IsSnapshot"
        Public Const SoldUnitsUnrounded As String = "SoldUnitsUnrounded"
        Public Const SoldTceUnrounded As String = "SoldTceUnrounded"
        Public Const SoldWeightUnrounded As String = "SoldWeightUnrounded"
        Public Const Subsidy As String = "Subsidy"
        Public Const SubsidyCode As String = "SubsidyCode"
        Public Const SubsidyDescription As String = "SubsidyDescription"
        Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
        Public Const ReceiptPickTypeId As String = "ReceiptPickTypeId"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"

        ''' <summary>
        ''' Same 87 columns in the same order as the SELECT in ListAsDataTable, but unqualified and
        ''' with no WHERE clause. ListAsDataTableColumnIndex positions therefore line up with this
        ''' list too.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierId, SupplierCode, SupplierDescription, PlantingId, PlantingCode, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, SeasonId, SeasonCode, PaymentAccountId, PaymentAccountCode, PaymentAccountDescription, PackTypeId, PackTypeCode, PackTypeDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, BrandID, BrandCode, BrandDescription, ProductVarietyId, ProductVarietyCode, ProductVarietyDescription, SoldProduceId, SoldProduceCode, SoldProduceDescription, ProductWeight, ReceivedTce, ReceivedUnits, ReceivedWeight, PickTypeId, InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SoldTce, SoldUnits, UnitPrice, PerCWT, GrossSales, SalesTotal, SalesActual, PaidToDate, PaymentDue, FreightChargeTypeId, PaymentInvoiceId, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, InvoiceDate, Type, PickTypeCode, PickTypeDescription, ProduceId, ProduceCode, ProduceDescription, Advanced, ProductId, PricePerTce, DespatchId, PackedDate, HarvestDate, DespatchRef, DespatchDate, GrossLessDespatchCosts, SoldWeight, IsSnapshot, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, Subsidy, SubsidyCode, SubsidyDescription, PaymentAccountPaymentId, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription FROM dbo.vw_PaymentAccountSummary"

        ''' <summary>
        ''' Returns all fields as an array of strings
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Builds a new array on every call, holding 87 column names in the order of
            ' ListAsDataTableColumnIndex. For example, index 28 holds BrandID and index 48 holds
            ' PerCWT, so entry i names the DataTable column at position i of the ListAsDataTable
            ' result.
            Return New String() {SupplierId, SupplierCode, SupplierDescription, PlantingId, PlantingCode, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, SeasonId, SeasonCode, PaymentAccountId, PaymentAccountCode, PaymentAccountDescription, PackTypeId, PackTypeCode, PackTypeDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, BrandId, BrandCode, BrandDescription, ProductVarietyId, ProductVarietyCode, ProductVarietyDescription, SoldProduceId, SoldProduceCode, SoldProduceDescription, ProductWeight, ReceivedTce, ReceivedUnits, ReceivedWeight, PickTypeId, InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SoldTce, SoldUnits, UnitPrice, PerCwt, GrossSales, SalesTotal, SalesActual, PaidToDate, PaymentDue, FreightChargeTypeId, PaymentInvoiceId, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, InvoiceDate, Type, PickTypeCode, PickTypeDescription, ProduceId, ProduceCode, ProduceDescription, Advanced, ProductId, PricePerTce, DespatchId, PackedDate, HarvestDate, DespatchRef, DespatchDate, GrossLessDespatchCosts, SoldWeight, IsSnapshot, SoldUnitsUnrounded, SoldTceUnrounded, SoldWeightUnrounded, FieldNames.Subsidy, SubsidyCode, SubsidyDescription, PaymentAccountPaymentId, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription}
        End Function
    End Class

#End Region

    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable SELECT list, so a value cast to
    ''' Integer indexes the returned DataTable's Columns or a row's items. The values run without
    ''' gaps from 0 to 86 for 87 columns and must be renumbered whenever the SELECT order changes.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Position 0 is the first column of the SELECT.
        ''' </summary>
        SupplierId = 0
        SupplierCode = 1
        SupplierDescription = 2
        PlantingId = 3
        PlantingCode = 4
        VarietyId = 5
        VarietyCode = 6
        VarietyDescription = 7
        SubVarietyId = 8
        SubVarietyCode = 9
        SubVarietyDescription = 10
        SeasonId = 11
        SeasonCode = 12
        PaymentAccountId = 13
        PaymentAccountCode = 14
        PaymentAccountDescription = 15
        PackTypeId = 16
        PackTypeCode = 17
        PackTypeDescription = 18
        GradeId = 19
        GradeCode = 20
        GradeDescription = 21
        ProductSizeId = 22
        ProductSizeCode = 23
        ProductSizeDescription = 24
        HandlingUnitId = 25
        HandlingUnitCode = 26
        HandlingUnitDescription = 27
        ''' <summary>
        ''' Position 28 is the column spelled BrandID in the SELECT and in FieldNames.
        ''' </summary>
        BrandId = 28
        BrandCode = 29
        BrandDescription = 30
        ProductVarietyId = 31
        ProductVarietyCode = 32
        ProductVarietyDescription = 33
        SoldProduceId = 34
        SoldProduceCode = 35
        SoldProduceDescription = 36
        ProductWeight = 37
        ReceivedTce = 38
        ReceivedUnits = 39
        ReceivedWeight = 40
        PickTypeId = 41
        InwardsReceiptId = 42
        InwardsReceiptNumber = 43
        ReceiptedDate = 44
        SoldTce = 45
        SoldUnits = 46
        UnitPrice = 47
        ''' <summary>
        ''' Position 48 is the column spelled PerCWT.
        ''' </summary>
        PerCwt = 48
        GrossSales = 49
        SalesTotal = 50
        SalesActual = 51
        PaidToDate = 52
        ''' <summary>
        ''' Worked case: a row's item at position 53 is the PaymentDue column, the 54th name in the
        ''' SELECT list.
        ''' </summary>
        PaymentDue = 53
        FreightChargeTypeId = 54
        PaymentInvoiceId = 55
        SupplierModuleId = 56
        SupplierModuleCode = 57
        SupplierModuleDescription = 58
        InvoiceDate = 59
        Type = 60
        PickTypeCode = 61
        PickTypeDescription = 62
        ProduceId = 63
        ProduceCode = 64
        ProduceDescription = 65
        Advanced = 66
        ProductId = 67
        PricePerTce = 68
        DespatchId = 69
        PackedDate = 70
        HarvestDate = 71
        DespatchRef = 72
        DespatchDate = 73
        GrossLessDespatchCosts = 74
        SoldWeight = 75
        IsSnapshot = 76
        SoldUnitsUnrounded = 77
        SoldTceUnrounded = 78
        SoldWeightUnrounded = 79
        Subsidy = 80
        SubsidyCode = 81
        SubsidyDescription = 82
        PaymentAccountPaymentId = 83
        ReceiptPickTypeId = 84
        ReceiptPickTypeCode = 85
        ''' <summary>
        ''' The last position, 86, means the SELECT returns 87 columns. A column appended to the
        ''' SELECT would take 87 here.
        ''' </summary>
        ReceiptPickTypeDescription = 86
    End Enum

End Class
