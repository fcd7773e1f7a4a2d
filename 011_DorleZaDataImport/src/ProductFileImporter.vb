' Imports a product CSV file into product records and their per-pallet-type settings, saving
' either every row or none. ImportProductFile runs the stages in a fixed order. It builds String
' DataTables whose columns follow ProductFields and ProductToPalletTypeFields. It loads the first
' 53 columns of each line into a product row and the trailing five-column groups into pallet rows.
' It then validates every row and saves everything inside one database transaction. Validation and
' saving share two caches keyed by field name, code and parent code: one maps valid codes to
' record ids, and the other keeps failed codes with their messages.
Imports System.Data.Common
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports DorleZa.BusinessObjects
Imports DorleZa.DataImport.ProductFileImporter
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces

''' <summary>
''' Keeps its working state in instance fields that ImportProductFile creates at the start of a run
''' and clears in its Finally block. The private methods read those fields, so they only work during
''' a run.
''' </summary>
Public Class ProductFileImporter

#Region "Models"

    ''' <summary>
    ''' Describes one CSV column: where it sits, which checks apply to it and how its code is
    ''' resolved.
    ''' </summary>
    Private Structure ProductField
        ''' <summary>
        ''' Used as the DataTable column name and as the key for every lookup in the caches and in
        ''' GetIdFromMappingObject.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Chooses the checks for the column. Boolean columns get Y/N conversion, and Integer and
        ''' Decimal columns get the numeric check. The DataTable columns themselves always hold
        ''' text.
        ''' </summary>
        Public DataType As Type
        ''' <summary>
        ''' Gives the position in the CSV line. CreateEmptyDataTables adds columns in this order, so
        ''' it is also the DataTable column ordinal that RecordExists and the other validators index
        ''' by.
        ''' </summary>
        Public ColumnIndex As Integer
        ''' <summary>
        ''' When set, the cell holds a code that must resolve to an existing record through
        ''' ValidateRecordForImport.
        ''' </summary>
        Public BusinessObject As IFileImportObjectValidator
        ''' <summary>
        ''' Names another field whose cell value scopes this code; for example, a Variety Code is
        ''' checked within the row's Produce Code. An empty or unset name means the code has no
        ''' parent.
        ''' </summary>
        Public ParentName As String
        ''' <summary>
        ''' Gives the maximum text length. The default of zero means the length check is skipped.
        ''' </summary>
        Public FieldLength As Integer
        ''' <summary>
        ''' Passed to ValidateRecordForImport. ValidateNumericData also uses it to reject blank or
        ''' zero values.
        ''' </summary>
        Public IsRequired As Boolean
    End Structure

    ''' <summary>
    ''' Holds one validated code. The key is field name plus code plus parent code, so the same code
    ''' under different parents is kept as separate entries.
    ''' </summary>
    Private Structure ValidCodeToIdMap
        Public Name As String
        Public Code As String
        Public ParentCode As String
        ''' <summary>
        ''' Holds the record id that CreateProducts writes into the saved objects through
        ''' GetIdFromMappingObject.
        ''' </summary>
        Public Id As Integer
    End Structure

    ''' <summary>
    ''' Holds one failed code and its message. A code that repeats on later lines is then reported
    ''' again without another validation call.
    ''' </summary>
    Private Structure ValidationErrors
        Public Name As String
        Public Code As String
        Public ParentCode As String
        ''' <summary>
        ''' The text reported through UpdateDetails each time this code is met again.
        ''' </summary>
        Public ErrorMessage As String
    End Structure

#End Region

#Region "Private Vars"

    ''' <summary>
    ''' Passed to every business object and used for the connection and object cache in
    ''' CreateProducts. Only the constructor sets it.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Read between stages and after each row. Setting it during a run stops the import at the next
    ''' check, and the run ends with ImportCancelled rather than ImportError.
    ''' </summary>
    Private _cancelImport As Boolean
    ''' <summary>
    ''' Path of the CSV file read by LoadFileData. The file's first line is treated as a header.
    ''' </summary>
    Private _filePath As String

    ''' <summary>
    ''' Holds one row per data line that has at least one non-empty field. Each row has one text
    ''' column per ProductField, in ColumnIndex order.
    ''' </summary>
    Private _productData As DataTable
    ''' <summary>
    ''' Holds one row per non-empty five-column pallet group, tagged with the product's Code in its
    ''' Product Code column.
    ''' </summary>
    Private _productToPalletTypeData As DataTable
    ''' <summary>
    ''' The cache of valid codes, filled during validation and read when building records.
    ''' </summary>
    Private _validCodeToIdMap As List(Of ValidCodeToIdMap)
    ''' <summary>
    ''' The cache of failed codes, checked before any new validation call.
    ''' </summary>
    Private _validationErrors As List(Of ValidationErrors)
    ' File line number (1-based) of each row in _productData, in row order.
    Private _productLineNumbers As List(Of Integer)

#End Region

#Region "Public Vars"

    ''' <summary>
    ''' Number of leading CSV columns that describe a product. Any columns after these hold
    ''' pallet-type groups.
    ''' </summary>
    Public Const ProductColumnCount As Integer = 53
    ''' <summary>
    ''' Width of one pallet-type group in the file. The loader reads up to five such groups after
    ''' the product columns, which is zero-based file columns 53 to 77.
    ''' </summary>
    Public Const ProductToPalletTypeColumnCount As Integer = 5

#End Region

#Region "Properties"

    ''' <summary>
    ''' Can be set while a run is in progress. The stages poll it rather than being interrupted.
    ''' </summary>
    Public Property CancelImport As Boolean
        Get
            Return _cancelImport
        End Get
        Set(value As Boolean)
            _cancelImport = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before ImportProductFile is called.
    ''' </summary>
    Public Property FilePath As String
        Get
            Return _filePath
        End Get
        Set(value As String)
            _filePath = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new list, with new business-object instances, on every read. Each use inside the
    ''' validation loops therefore constructs fresh validators, and _sysArgs must already be set.
    ''' The ColumnIndex values run from 0 to 52 with no gaps, matching ProductColumnCount.
    ''' </summary>
    Private ReadOnly Property ProductFields As List(Of ProductField)
        Get
            Return New List(Of ProductField) _
            From
                {
                    New ProductField With {.Name = "Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 0,
                                           .FieldLength = 50},
                    New ProductField With {.Name = "Description",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 1,
                                           .FieldLength = 100},
                    New ProductField With {.Name = "Inwards Product",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 2},
                    New ProductField With {.Name = "Produce Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 3,
                                           .BusinessObject =
                                           New Produce(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Variety Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 4,
                                           .BusinessObject =
                                           New Variety(_sysArgs),
                                           .ParentName = "Produce Code",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Colour Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 5,
                                           .BusinessObject =
                                           New ProductColour(_sysArgs),
                                           .ParentName = "Produce Code",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Picking Method Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 6,
                                           .BusinessObject =
                                           New PickingMethod(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Grade Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 7,
                                           .BusinessObject =
                                           New Grade(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Size Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 8,
                                           .BusinessObject =
                                           New ProductSize(_sysArgs),
                                           .ParentName = "Produce Code",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Order Size Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 9,
                                           .BusinessObject =
                                           New OrderSize(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Order Variety Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 10,
                                           .BusinessObject =
                                           New OrderVariety(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Handling Unit Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 11,
                                           .BusinessObject =
                                           New HandlingUnit(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Pack Type Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 12,
                                           .BusinessObject =
                                           New PackType(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Brand Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 13,
                                           .BusinessObject =
                                           New DorleZa.DapperObjects.BusinessObjects.Brand(
                                               _sysArgs, Nothing),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Count",
                                           .DataType = GetType(Integer),
                                           .ColumnIndex = 14,
                                           .IsRequired = True},
                    New ProductField With {.Name = "Weight",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 15,
                                           .IsRequired = True},
                    New ProductField With {.Name = "Veg Fed Rate",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 16},
                    New ProductField With {.Name = "TCE",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 17},
                    New ProductField With {.Name = "Custom Label Text",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 18,
                                           .FieldLength = 200},
                    New ProductField With {.Name = "Large Text",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 19,
                                           .FieldLength = 10},
                    New ProductField With {.Name = "Export Label Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 20,
                                           .FieldLength = 2},
                    New ProductField With {.Name = "Growing Method Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 21,
                                           .BusinessObject =
                                           New GrowingMethod(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Product Group Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 22,
                                           .BusinessObject =
                                           New ProductGroup(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Label Type",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 23,
                                           .BusinessObject =
                                           New LabelType(_sysArgs),
                                           .IsRequired = False},
                    New ProductField With {.Name = "Downgrade Product",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 24,
                                           .BusinessObject =
                                           New Product(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Label Product Text",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 25,
                                           .FieldLength = 100},
                    New ProductField With {.Name = "External Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 26,
                                           .FieldLength = 50},
                    New ProductField With {.Name = "External Barcode",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 27,
                                           .FieldLength = 50},
                    New ProductField With {.Name = "Best Before Days",
                                           .DataType = GetType(Integer),
                                           .ColumnIndex = 28},
                    New ProductField With {.Name = "Display Until Days",
                                           .DataType = GetType(Integer),
                                           .ColumnIndex = 29},
                    New ProductField With {.Name = "Default Order Unit",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 30,
                                           .BusinessObject =
                                           New OrderUnitType(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Reporting Unit",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 31,
                                           .BusinessObject =
                                           New OrderUnitType(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Stock Take Group Prefix",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 32,
                                           .BusinessObject =
                                           New StockTakeGroup(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Product Of",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 33,
                                           .FieldLength = 100},
                    New ProductField With {.Name = "Freight Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 34,
                                           .BusinessObject =
                                           New ProductFreightCode(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Veg Fed Payable",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 35},
                    New ProductField With {.Name = "No Packing Allowed",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 36},
                    New ProductField With {.Name = "Show In Stock Take",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 37},
                    New ProductField With {.Name = "GST Applicable",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 38},
                    New ProductField With {.Name = "Send To GardeLin As KG",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 39},
                    New ProductField With {.Name = "Default Sales Price",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 40},
                    New ProductField With {.Name = "Accounting Branch",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 41,
                                           .BusinessObject =
                                           New AccountingBranch(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "SubAccount",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 42,
                                           .BusinessObject =
                                           New AccountingBranch(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Overpack Weight",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 43},
                    New ProductField With {.Name = "Order Product",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 44},
                    New ProductField With {.Name = "Fruit Label",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 45,
                                           .BusinessObject =
                                           New FruitLabel(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Item Brand",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 46,
                                           .BusinessObject =
                                           New ItemBrand(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Country of Origin",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 47,
                                           .BusinessObject =
                                           New CountryOfOrigin(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "EDI Reporting Unit",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 48,
                                           .BusinessObject =
                                           New EdiReportingUnit(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Exclude from P&L",
                                           .DataType = GetType(Boolean),
                                           .ColumnIndex = 49},
                    New ProductField With {.Name = "Default Purchase Price",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 50},
                    New ProductField With {.Name = "Unit Equivalence",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 51},
                    New ProductField With {.Name = "Packing Cost",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 52}}
        End Get
    End Property

    ''' <summary>
    ''' Only the first five entries come from the file. Product Code sits at index 5, outside the
    ''' five-column group, and LoadProductToPalletTypeData fills it from the product's Code.
    ''' </summary>
    Private ReadOnly Property ProductToPalletTypeFields As List(Of ProductField)
        Get
            Return New List(Of ProductField) _
            From
                {
                    New ProductField With {.Name = "Pallet Type Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 0,
                                           .BusinessObject =
                                           New PalletType(_sysArgs),
                                           .ParentName = "",
                                           .IsRequired = True},
                    New ProductField With {.Name = "Units Per Pallet",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 1},
                    New ProductField With {.Name = "Nett Weight",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 2},
                    New ProductField With {.Name = "Gross Weight",
                                           .DataType = GetType(Decimal),
                                           .ColumnIndex = 3},
                    New ProductField With {.Name = "Packaging Material Set",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 4,
                                           .BusinessObject =
                                           New PackagingMaterialSet(
                                               _sysArgs),
                                           .ParentName = "",
                                           .IsRequired = False},
                    New ProductField With {.Name = "Product Code",
                                           .DataType = GetType(String),
                                           .ColumnIndex = 5}}
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' ShowMessage announces each stage, and UpdateDetails carries per-line validation and save
    ''' messages. A call to ImportProductFile ends by raising ImportComplete, ImportCancelled or
    ''' ImportError.
    ''' </summary>
    Public Event ShowMessage(message As String)
    Public Event ProgressChanged(progress As Decimal, messsage As String)
    Public Event ImportError(errMsg As String)
    Public Event ImportComplete()
    Public Event UpdateDetails(message As String)
    Public Event ImportCancelled()

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores the system arguments only. No file is read until ImportProductFile runs.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Runs the whole import synchronously and reports the outcome only through events. A failure
    ''' in any stage, including an unreadable file or a malformed CSV line, is caught and raised as
    ''' ImportError with the exception message.
    ''' </summary>
    Public Sub ImportProductFile()
        Try
            ' Creates fresh tables and caches for each run, so codes that were validated in an
            ' earlier run are validated again.
            _productData = New DataTable
            _productToPalletTypeData = New DataTable()
            _validationErrors = New List(Of ValidationErrors)
            _validCodeToIdMap = New List(Of ValidCodeToIdMap)
            _productLineNumbers = New List(Of Integer)

            ' The columns must exist before LoadFileData assigns ItemArray values to new rows.
            CreateEmptyDataTables()
            LoadFileData()

            ' Cancel checks sit between the stages, so a cancelled run skips validation or saving.
            If CancelImport Then
                RaiseEvent ImportCancelled()
                Exit Sub
            End If
            ' Validation has already reported each problem through UpdateDetails. This line only
            ' turns the overall failure into one summary error. A cancel during validation returns
            ' Successful, and the check below then raises ImportCancelled.
            If PreValidateFileData().Result <> IMethodResult.MethodResultStatus.Successful Then _
                Throw New Exception(
                    "File validation failed - please review details and correct the file before re-importing.")

            If CancelImport Then
                RaiseEvent ImportCancelled()
                Exit Sub
            End If

            RaiseEvent UpdateDetails(String.Format("Validation complete.{0}", vbCrLf))

            ' A non-successful result, whether from failed saves or an exception, becomes one
            ' summary error here. Per-line save errors have already been reported.
            If CreateProducts().Result <> IMethodResult.MethodResultStatus.Successful _
                Then _
                Throw New Exception(
                    "Product creation failed - please review details and correct the file before re-importing.")


            ' CreateProducts rolls back and returns Successful when cancelled, so this check
            ' decides between ImportCancelled and ImportComplete.
            If CancelImport Then
                RaiseEvent ImportCancelled()
            Else
                RaiseEvent UpdateDetails(String.Format("Product import complete.{0}", vbCrLf))
                RaiseEvent ImportComplete()
            End If
        Catch ex As Exception
            RaiseEvent ImportError(ex.Message)
        Finally
            ' Releases the tables and caches whatever the outcome, so the next run starts from
            ' empty state.
            _productData = Nothing
            _productToPalletTypeData = Nothing
            _validationErrors = Nothing
            _validCodeToIdMap = Nothing
            _productLineNumbers = Nothing
        End Try
    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Columns are added by name only, so each one is a String column. Ordering by ColumnIndex
    ''' makes each column's ordinal equal its ColumnIndex. ItemArray assignment, RecordExists,
    ''' ValidateFieldLength and ValidateNumericData all depend on that match.
    ''' </summary>
    Private Sub CreateEmptyDataTables()
        With _productData.Columns
            For Each productField As ProductField In ProductFields.OrderBy(Function(f) f.ColumnIndex)
                .Add(productField.Name)
            Next
        End With

        With _productToPalletTypeData.Columns
            For Each productField As ProductField In ProductToPalletTypeFields.OrderBy(Function(f) f.ColumnIndex)
                .Add(productField.Name)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Reads the whole file into memory and parses the lines twice, once for each table.
    ''' File.ReadAllLines throws if FilePath is missing or unreadable, and ImportProductFile reports
    ''' that as ImportError.
    ''' </summary>
    Private Sub LoadFileData()
        RaiseEvent ShowMessage("Loading file data...")

        Dim fileLines As String() = File.ReadAllLines(FilePath)

        LoadProductData(fileLines)
        LoadProductToPalletTypeData(fileLines)
    End Sub

    Private Sub LoadProductData(productLines As String())
        For ix As Integer = 0 To productLines.Length - 1
            If ix = 0 Then Continue For

            ' Quoted fields may contain commas, so the split goes through TextFieldParser rather
            ' than String.Split.
            Dim columnValues As String() = SplitCsvLine(productLines(ix))

            ' Skips a line when joining its fields with commas and removing every comma leaves
            ' nothing. That happens for a blank line, for one of only commas such as ",,,", and
            ' for fields that are empty or hold only commas.
            If String.IsNullOrEmpty(String.Join(",", columnValues).Replace(",", "")) Then _
                Continue For

            ' Pads or cuts the fields to exactly 53. A line with 40 fields gets 13 empty strings
            ' appended. A line with 78 fields keeps only its first 53; the rest are pallet data
            ' read separately.
            Dim productArray As String() =
                    columnValues.Concat(Enumerable.Repeat(String.Empty, ProductColumnCount)).Take(ProductColumnCount).ToArray

            ' Runs before the row is built, so the Boolean cells hold TRUE or FALSE text that
            ' CreateProducts can pass to CBool.
            ProcessBooleanConversion(productArray)

            Dim dataRow = _productData.NewRow()
            dataRow.ItemArray = productArray
            _productData.Rows.Add(dataRow)
            _productLineNumbers.Add(ix + 1)
        Next
    End Sub

    ''' <summary>
    ''' Rereads every data line and takes the fields after the first 53 in up to five groups of
    ''' five. Each group with at least one non-empty field becomes one pallet row.
    ''' </summary>
    Private Sub LoadProductToPalletTypeData(productLines As String())
        For ix As Integer = 0 To productLines.Length - 1
            ' Skips the header, the same as the product loader.
            If ix = 0 Then Continue For

            Dim columnValues As String() = SplitCsvLine(productLines(ix))

            ' Drops the product columns. A line with no more than 53 fields leaves an empty array
            ' and so adds no pallet rows.
            Dim productToPalletTypeArray As String() = columnValues.Skip(ProductColumnCount).ToArray

            Dim startIndex As Integer = 0

            ' Group n (0 to 4) starts at offset 5 × n. For example, group 2 covers offsets 10 to
            ' 14, which are zero-based file columns 63 to 67. A short last group takes whatever
            ' fields remain.
            For arrayLoop As Integer = 0 To 4
                Dim dataRow = _productToPalletTypeData.NewRow()

                ' Applies the same all-empty test as the product loader to one group, so wholly
                ' blank groups between filled ones are skipped.
                If Not String.IsNullOrEmpty(String.Join(",", productToPalletTypeArray.Skip(startIndex).Take(5).
                    ToArray).Replace(",", "")) Then
                    ' The group's values fill the first five columns by ordinal. Product Code, the
                    ' sixth column, is set on the next line.
                    dataRow.ItemArray = productToPalletTypeArray.Skip(startIndex).Take(5).ToArray

                    ' columnValues(0) is the product's Code. It is the key that joins pallet rows
                    ' to their product in validation and saving.
                    dataRow("Product Code") = columnValues(0)

                    _productToPalletTypeData.Rows.Add(dataRow)
                End If
                ' Moves to the next group even when this one was skipped, so each group keeps its
                ' fixed position in the line.
                startIndex += 5
            Next
        Next
    End Sub

    ''' <summary>
    ''' Splits one line on commas, keeping commas that sit inside double-quoted values.
    ''' </summary>
    Private Shared Function SplitCsvLine(line As String) As String()
        ' Parses the single line with the framework's TextFieldParser. A line with an unmatched
        ' quote makes ReadFields throw, which ends the import through the Catch in
        ' ImportProductFile.
        Using parser As New TextFieldParser(New StringReader(line))
            parser.TextFieldType = FieldType.Delimited
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            ' Surrounding spaces are kept, so they count towards field lengths and take part in
            ' code lookups.
            parser.TrimWhiteSpace = False
            Dim fields As String() = parser.ReadFields()
            ' When the parser yields no fields, as it does for an empty line, a single empty field
            ' is returned. Callers can then still read element 0 and apply their all-empty test.
            If fields Is Nothing Then Return New String() {String.Empty}
            Return fields
        End Using
    End Function

    ''' <summary>
    ''' Rewrites the eight Boolean columns of one padded product line in place. Any case of y or yes
    ''' becomes TRUE, and n, no or empty becomes FALSE. Any other text is left unchanged; for
    ''' example, "Yes" becomes TRUE, "" becomes FALSE and "1" stays "1".
    ''' </summary>
    Private Sub ProcessBooleanConversion(ByRef dataArray As String())
        Dim boolList As IEnumerable(Of Integer) =
                ProductFields.Where(Function(pf) pf.DataType Is GetType(Boolean)).Select(Function(pf) pf.ColumnIndex)

        If boolList.Count = 0 Then Exit Sub

        For arrayLoop As Integer = 0 To boolList.Count - 1
            ' The array was padded with empty strings, so every indexed element holds a String for
            ' ToLower to act on.
            Select Case dataArray(boolList(arrayLoop)).ToLower
                Case "y", "yes"
                    dataArray(boolList(arrayLoop)) = "TRUE"
                Case "n", "no", String.Empty
                    dataArray(boolList(arrayLoop)) = "FALSE"
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Checks every product row and its pallet rows without stopping at the first problem. One run
    ''' therefore reports all issues through UpdateDetails with their file line numbers. It returns
    ''' Failed if any check failed.
    ''' </summary>
    Private Function PreValidateFileData() As IMethodResult
        RaiseEvent ShowMessage("Validating file data...")

        'build a list of all fields that need to check values match an existing record
        Dim expansionFields As IEnumerable(Of String) =
                ProductFields.Where(Function(f) Not f.BusinessObject Is Nothing).Select(Function(f) f.Name)
        ' Only fields with a non-zero FieldLength get a length check. Coded fields such as Produce
        ' Code have none.
        Dim charFields As IEnumerable(Of String) =
                ProductFields.Where(Function(f) f.FieldLength > 0).Select(Function(f) f.Name)
        ' Integer and Decimal columns share one numeric check; see ValidateNumericData.
        Dim numericFields As IEnumerable(Of String) =
                ProductFields.Where(
                    Function(f) f.DataType Is GetType(Decimal) Or f.DataType Is GetType(Integer)).Select(
                        Function(f) f.Name)

        ' Any failed check sets this and nothing resets it, so the loop goes on and the final
        ' result reflects all rows.
        Dim errorsExist As Boolean = False
        Dim lineNumber As Integer
        ' Indexes _productLineNumbers. It advances once per product row, so each row is reported
        ' with its own file line.
        Dim rowIndex As Integer = 0

        'Validate Product Data
        For Each dr As DataRow In _productData.Rows
            lineNumber = _productLineNumbers(rowIndex)
            For Each col As DataColumn In _productData.Columns
                ' Code fields are checked through their business object. RecordExists caches the
                ' outcome, so a repeated code costs one lookup.
                If expansionFields.Contains(col.ColumnName) Then
                    ' Fetches that field's validator from a freshly built ProductFields list.
                    Dim ff = ProductFields.Where(Function(f) f.Name = col.ColumnName).Select(Function(f) f.BusinessObject).FirstOrDefault
                    If Not ff Is Nothing Then
                        Dim result As IMethodResult = RecordExists(ff, dr, col.ColumnName, lineNumber, ProductFields)

                        If result.Result <> IMethodResult.MethodResultStatus.Successful _
                            Then errorsExist = True
                    End If
                End If

                If charFields.Contains(col.ColumnName) Then
                    Dim maxFieldLength =
                            ProductFields.Where(Function(f) f.Name = col.ColumnName).Select(Function(f) f.FieldLength).
                            FirstOrDefault

                    ' Guards against a name that matched no field, for which FirstOrDefault yields
                    ' 0.
                    If maxFieldLength > 0 Then
                        Dim result As IMethodResult =
                                ValidateFieldLength(maxFieldLength, dr, col.ColumnName, lineNumber)

                        If result.Result <> IMethodResult.MethodResultStatus.Successful _
                            Then errorsExist = True
                    End If
                End If

                ' Checks the numeric columns. For example, Count "0" fails as a required zero,
                ' while a blank TCE passes because it is optional.
                If numericFields.Contains(col.ColumnName) Then
                    Dim result As IMethodResult =
                            ValidateNumericData(dr, col.ColumnName, lineNumber, ProductFields)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful _
                        Then errorsExist = True
                End If
            Next

            ' Matches pallet rows to the product by exact Code text. This query only decides
            ' whether to call ValidateProductToPalletTypes, which applies the same filter itself.
            Dim rows = _productToPalletTypeData.AsEnumerable.
                Where(Function(dr2) NzStr(dr, "Code") = NzStr(dr2, "Product Code"))

            If Not rows Is Nothing AndAlso rows.Count > 0 Then
                ' Pallet problems are reported against the product's line, because the pallet
                ' groups sit on the same file line.
                Dim result As IMethodResult = ValidateProductToPalletTypes(lineNumber, NzStr(dr, "Code"))

                If result.Result <> IMethodResult.MethodResultStatus.Successful _
                    Then errorsExist = True
            End If

            rowIndex += 1

            ' Cancelling returns Successful, so the caller's own CancelImport check raises
            ' ImportCancelled instead of a validation error.
            If CancelImport Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        Next

        If errorsExist Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Validates one coded cell through objectToValidate. It checks the error and id caches first,
    ''' so each distinct field name, code and parent code is validated once per run. For example,
    ''' 200 rows with Produce Code "APL" make one ValidateRecordForImport call, and the other 199
    ''' rows hit the id cache.
    ''' </summary>
    Private Function RecordExists(ByVal objectToValidate As IFileImportObjectValidator, ByRef row As DataRow,
                                  ByVal columnName As String,
                                  ByVal lineNumber As Integer, ByVal fields As List(Of ProductField)) _
        As IMethodResult
        ' fields is passed in so the same method serves product rows and pallet rows, whose column
        ' positions differ.
        Dim codeCol As Integer =
                (From cols In fields Where cols.Name = columnName Select cols.ColumnIndex).FirstOrDefault
        Dim code As String = row(codeCol).ToString
        Dim parentCode As String = ""
        Dim isRequired As Boolean = (From cols In fields Where cols.Name = columnName Select req = cols.IsRequired).FirstOrDefault

        ' Reads the parent cell through the field's ParentName. For a field whose ParentName names
        ' no column, the indexer throws and the empty Catch leaves parentCode as an empty string.
        Try
            parentCode = row((From cols In fields Where cols.Name = columnName Select cols.ParentName).FirstOrDefault).
                ToString
        Catch ex As Exception

        End Try

        ' A code that failed earlier fails again here with its stored message, without another
        ' lookup.
        Dim errors = From ve In _validationErrors Where ve.Name = columnName And ve.Code = code And _
                ve.ParentCode = parentCode

        If Not errors Is Nothing AndAlso errors.Count > 0 Then
            Dim rtnResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

            ' Reports with this row's line number, so each repeat of a bad code is still listed.
            RaiseEvent UpdateDetails(String.Format("Line {0}: {1}", lineNumber, errors(0).ErrorMessage))

            Return rtnResult
        End If

        Dim codeIds = From ci In _validCodeToIdMap Where ci.Name = columnName And ci.Code = code And _
                ci.ParentCode = parentCode

        ' A code that is already mapped passes without another check. The parent code is part of
        ' the key, so Variety "GALA" under two different produces is checked twice.
        If codeIds IsNot Nothing AndAlso codeIds.Count > 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ' isRequired lets the validator decide how a blank code is treated.
        Dim result As IMethodResult = objectToValidate.ValidateRecordForImport(code, parentCode, isRequired)

        ' A Warning result is accepted like Successful, so the code is mapped and the cell passes.
        If result.Result = IMethodResult.MethodResultStatus.Successful _
            OrElse result.Result = IMethodResult.MethodResultStatus.Warning Then
            If result.Result = IMethodResult.MethodResultStatus.Warning Then _
                row(codeCol) = code

            ' Takes the validator's ID after the call as the record id. GetIdFromMappingObject
            ' later reads it back for CreateProducts.
            AddValidCodeToMappingObject(columnName, code, parentCode, CInt(objectToValidate.ID))
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            AddInvalidCodeError(columnName, code, parentCode, result.ErrorMessage)

            Dim err As New ValidationErrors
            err.Name = columnName
            err.Code = code
            err.ParentCode = parentCode
            err.ErrorMessage = result.ErrorMessage
            _validationErrors.Add(err)

            ' Only the first occurrence of a bad key reaches this line. Later rows with the same
            ' key are reported through the cached error above.
            RaiseEvent UpdateDetails(String.Format("Line {0}: {1}", lineNumber, result.ErrorMessage))

            Return result
        End If
    End Function

    ''' <summary>
    ''' Blank values pass. Otherwise the text must not be longer than the limit; for example, Export
    ''' Label Code allows 2, so "AB" passes and "ABC" fails. The column is found through
    ''' ProductFields, so this serves product rows.
    ''' </summary>
    Private Function ValidateFieldLength(ByVal fieldLengthToValidate As Integer, ByVal row As DataRow,
                                         ByVal columnName As String,
                                         ByVal lineNumber As Integer) _
        As IMethodResult
        Dim Col As Integer =
                (From cols In ProductFields Where cols.Name = columnName Select cols.ColumnIndex).FirstOrDefault
        Dim val As String = row(Col).ToString

        If String.IsNullOrEmpty(val) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf val.Length > fieldLengthToValidate Then
            RaiseEvent UpdateDetails(
                String.Format("Line {0}: The entered value for {1} is too long. Maximum length is {2}.", lineNumber,
                          columnName, fieldLengthToValidate))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Checks in order: blank, then numeric, then zero. A blank passes only for optional fields,
    ''' and zero fails only for required ones. For example, Weight "0" fails as a required zero,
    ''' "abc" fails as not numeric, and a blank TCE passes.
    ''' </summary>
    Private Function ValidateNumericData(ByVal row As DataRow, ByVal columnName As String, ByVal lineNumber As Integer,
                                          fields As List(Of ProductField)) As IMethodResult
        Dim Col As Integer =
                (From cols In fields Where cols.Name = columnName Select cols.ColumnIndex).FirstOrDefault
        Dim val As String = row(Col).ToString
        Dim required As Boolean = (From f In fields Where f.Name = columnName Select f.IsRequired).FirstOrDefault

        If String.IsNullOrEmpty(val) Then
            If required Then
                RaiseEvent UpdateDetails(String.Format("Line {0}: {1} must be specified.", lineNumber, columnName))
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        ElseIf Not IsNumeric(val) Then
            Dim warningString As String = "Line {0}: The entered value for {1} must be numeric."
            ' The message for optional fields tells the user that a blank is also acceptable.
            If required = False Then _
                warningString = "Line {0}: The entered value for {1} must be blank or numeric."
            RaiseEvent UpdateDetails(String.Format(warningString, lineNumber, columnName))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ElseIf required AndAlso CDec(val) = 0 Then
            RaiseEvent UpdateDetails(String.Format("Line {0}: {1} cannot be zero.", lineNumber, columnName))
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Validates all pallet rows of one product: coded fields through RecordExists and numeric
    ''' fields through ValidateNumericData. Problems are reported against the product's file line.
    ''' The pallet numeric fields are all optional, so blanks and zeros pass and only non-numeric
    ''' text fails.
    ''' </summary>
    Private Function ValidateProductToPalletTypes(ByVal lineNumber As Integer, ByVal productCode As String) _
        As IMethodResult
        Dim expansionFields As IEnumerable(Of String) =
                ProductToPalletTypeFields.Where(Function(f) Not f.BusinessObject Is Nothing).Select(Function(f) f.Name)
        Dim numericFields As IEnumerable(Of String) =
                ProductToPalletTypeFields.Where(
                    Function(f) f.DataType Is GetType(Decimal) Or f.DataType Is GetType(Integer)).Select(
                        Function(f) f.Name)
        Dim rowHasErrors As Boolean = False

        ' Matches on exact Product Code text, which is the product's Code column copied at load.
        For Each dr As DataRow In _productToPalletTypeData.AsEnumerable.Where(Function(dr2) productCode = NzStr(dr2, "Product Code"))
            For Each col As DataColumn In _productToPalletTypeData.Columns
                If expansionFields.Contains(col.ColumnName) Then
                    Dim ff = ProductToPalletTypeFields.Where(Function(f) f.Name = col.ColumnName).
                        Select(Function(f) f.BusinessObject).FirstOrDefault
                    If Not ff Is Nothing Then
                        Dim result As IMethodResult = RecordExists(ff, dr, col.ColumnName, lineNumber, ProductToPalletTypeFields)

                        If result.Result <> IMethodResult.MethodResultStatus.Successful _
                            Then rowHasErrors = True
                    End If
                End If

                If numericFields.Contains(col.ColumnName) Then
                    Dim result As IMethodResult =
                            ValidateNumericData(dr, col.ColumnName, lineNumber, ProductToPalletTypeFields)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful _
                        Then rowHasErrors = True
                End If
            Next
        Next

        If rowHasErrors Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Records a failed code once per field name, code and parent code. A later call with the same
    ''' key adds nothing.
    ''' </summary>
    Private Sub AddInvalidCodeError(ByVal columnName As String, ByVal code As String, ByVal parentCode As String,
                                    ByVal errMsg As String)
        Dim results = From i In _validationErrors Where i.Name = columnName And i.Code = code And _
                i.ParentCode = parentCode

        If results Is Nothing OrElse results.Count = 0 Then
            Dim err As New ValidationErrors
            err.Name = columnName
            err.Code = code
            err.ParentCode = parentCode
            err.ErrorMessage = errMsg
            _validationErrors.Add(err)
        End If
    End Sub

    ''' <summary>
    ''' Registers a valid code's id once per key, and a repeat keeps the first id. CreateProducts
    ''' also uses it under the name Product Code for newly saved products, so pallet rows can find
    ''' their ProductId.
    ''' </summary>
    Private Sub AddValidCodeToMappingObject(ByVal columnName As String, ByVal code As String, ByVal parentCode As String,
                                            ByVal id As Integer)
        Dim results = From i In _validCodeToIdMap Where i.Name = columnName And i.Code = code And _
                i.ParentCode = parentCode

        If results Is Nothing OrElse results.Count = 0 Then
            Dim item As New ValidCodeToIdMap
            item.Name = columnName
            item.Code = code
            item.ParentCode = parentCode
            item.Id = id
            _validCodeToIdMap.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Saves all product rows and their pallet rows in one transaction. It goes on past failed
    ''' saves so that every problem is reported, then commits only when none failed. The
    ''' object-event cache is started first and is committed after the database commit, or dropped
    ''' on cancel or failure.
    ''' </summary>
    Private Function CreateProducts() As IMethodResult
        RaiseEvent ShowMessage("Creating products...")

        Dim errorsExist As Boolean = False

        Try
            Dim result As IMethodResult
            Dim lineNumber As Integer
            Dim rowIndex As Integer = 0

            ' One connection and one transaction cover the whole file. Each business object is
            ' given the transaction, so its SaveRecord runs within it.
            Using conn As DbConnection = _sysArgs.Db.CreateConnection()
                conn.Open()
                Dim tran As DbTransaction = conn.BeginTransaction()
                _sysArgs.ObjectEvents.CacheStart()

                For Each dr As DataRow In _productData.Rows
                    ' Gets the file line for this row by the same index used during validation.
                    lineNumber = _productLineNumbers(rowIndex)
                    Dim eProductCode As String = NzStr(dr, "Code")
                    Dim busObj As New Product(_sysArgs, tran)
                    busObj.ProductCode = eProductCode
                    busObj.ProductDescription = NzStr(dr, "Description")
                    ' Each coded field becomes an id from the validation cache.
                    ' GetIdFromMappingObject returns 0 when no entry matches the row's code.
                    busObj.VarietyId = GetIdFromMappingObject("Variety Code", dr)
                    busObj.GradeId = GetIdFromMappingObject("Grade Code", dr)
                    busObj.ProduceId = GetIdFromMappingObject("Produce Code", dr)
                    busObj.HandlingUnitId = GetIdFromMappingObject("Handling Unit Code", dr)
                    busObj.PackTypeId = GetIdFromMappingObject("Pack Type Code", dr)
                    busObj.ProductSizeId = GetIdFromMappingObject("Size Code", dr)
                    busObj.PickingMethodId = GetIdFromMappingObject("Picking Method Code", dr)
                    busObj.ProductColourId = GetIdFromMappingObject("Colour Code", dr)
                    busObj.FruitPerPack = NzInt(dr, "Count")
                    busObj.Weight = NzDec(dr, "Weight")
                    ' CBool relies on ProcessBooleanConversion having turned these cells into TRUE
                    ' or FALSE.
                    busObj.InwardsProduct = CBool(dr("Inwards Product"))
                    busObj.DeletedDate = EmptyDateValue
                    busObj.LabelTypeId = GetIdFromMappingObject("Label Type", dr)
                    busObj.BestBeforeDays = NzInt(dr, "Best Before Days")
                    busObj.ExternalProductCode = NzStr(dr, "External Code")
                    busObj.ExternalProductBarCode = NzStr(dr, "External Barcode")
                    busObj.LabelProductText = NzStr(dr, "Label Product Text")
                    busObj.BrandId = GetIdFromMappingObject("Brand Code", dr)
                    busObj.OrderUnitTypeId = GetIdFromMappingObject("Default Order Unit", dr)
                    busObj.CustomLabelText = NzStr(dr, "Custom Label Text")
                    busObj.ProductGroupId = GetIdFromMappingObject("Product Group Code", dr)
                    busObj.ReportingUnitId = GetIdFromMappingObject("Reporting Unit", dr)
                    busObj.OrderSizeId = GetIdFromMappingObject("Order Size Code", dr)
                    busObj.LargeText = NzStr(dr, "Large Text")
                    busObj.VegFedLevy = NzDec(dr, "Veg Fed Rate")
                    busObj.VegFedPayable = CBool(dr("Veg Fed Payable"))
                    busObj.ExportLabelCode = NzStr(dr, "Export Label Code")
                    busObj.ShowInStockTake = CBool(dr("Show In Stock Take"))
                    busObj.StockTakeGroupId = GetIdFromMappingObject("Stock Take Group Prefix", dr)
                    busObj.ProductOf = NzStr(dr, "Product Of")
                    busObj.ProductFreightCodeId = GetIdFromMappingObject("Freight Code", dr)
                    busObj.NoPackingAllowed = CBool(dr("No Packing Allowed"))
                    busObj.OrderProduct = CBool(dr("Order Product"))
                    busObj.Tce = NzDec(dr, "TCE")
                    busObj.DowngradeProductId = GetIdFromMappingObject("Downgrade Product", dr)
                    busObj.DefaultSalesPrice = NzDec(dr, "Default Sales Price")
                    busObj.GstApplicable = CBool(dr("GST Applicable"))
                    busObj.DisplayUntilDays = NzInt(dr, "Display Until Days")
                    busObj.AccountingBranchId = GetIdFromMappingObject("Accounting Branch", dr)
                    busObj.OrderVarietyId = GetIdFromMappingObject("Order Variety Code", dr)
                    busObj.SendToGardeLinAsKg = CBool(dr("Send To GardeLin As KG"))
                    busObj.GrowingMethodId = GetIdFromMappingObject("Growing Method Code", dr)
                    busObj.OverpackWeight = NzDec(dr, "Overpack Weight")
                    busObj.AccountingSubBranchId = GetIdFromMappingObject("SubAccount", dr)
                    busObj.FruitLabelId = GetIdFromMappingObject("Fruit Label", dr)
                    busObj.ItemBrandId = GetIdFromMappingObject("Item Brand", dr)
                    busObj.CountryOfOriginId = GetIdFromMappingObject("Country of Origin", dr)
                    busObj.EdiReportingUnitId = GetIdFromMappingObject("EDI Reporting Unit", dr)
                    busObj.ExcludeFromPnL = CBool(dr("Exclude from P&L"))
                    busObj.DefaultPurchasePrice = NzDec(dr, "Default Purchase Price")
                    busObj.UnitEquivilant = NzDec(dr, "Unit Equivalence")
                    busObj.PackingCost = NzDec(dr, "Packing Cost")
                    result = busObj.SaveRecord

                    ' When the same code appears on more than one line, compared without regard to
                    ' case, the save error is replaced with a duplicate-code message. This
                    ' happens, for example, with "abc1" and "ABC1" on two lines.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Dim rows =
                                From erow In _productData.AsEnumerable Where NzStr(erow, "Code").ToLower =
                                        eProductCode.ToLower
                        If Not rows Is Nothing AndAlso rows.Count > 1 Then _
                            result.ErrorMessage = "Product Code has been entered multiple times in the import file."

                        errorsExist = True
                        RaiseEvent UpdateDetails(String.Format("Line {0}: Error creating product {1}. {2}", lineNumber,
                                                           eProductCode, result.ErrorMessage))
                    Else
                        ' Registers the new product's id under Product Code with an empty parent.
                        ' CreateProductToPalletTypes can then resolve ProductId from each pallet
                        ' row's Product Code column.
                        AddValidCodeToMappingObject("Product Code", eProductCode, "", CInt(busObj.ID))

                        Dim rows =
                                From erow In _productToPalletTypeData.AsEnumerable Where eProductCode =
                                        NzStr(erow, "Product Code")
                        If Not rows Is Nothing AndAlso rows.Count > 0 Then
                            ' CopyToDataTable gives a table with the same columns that holds only
                            ' this product's pallet rows, saved in the same transaction.
                            result = CreateProductToPalletTypes(rows.CopyToDataTable, eProductCode, lineNumber, tran)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful _
                                Then errorsExist = True
                        End If
                    End If

                    busObj = Nothing
                    rowIndex += 1

                    ' On cancel, rolls back everything saved so far and drops the cache. It
                    ' returns Successful so that ImportProductFile raises ImportCancelled.
                    If CancelImport Then
                        tran.Rollback()
                        _sysArgs.ObjectEvents.CacheDrop()
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                Next

                ' Throwing skips Commit. The Catch then drops the cache and returns Failed,
                ' because errorsExist is set.
                If errorsExist Then Throw New Exception()

                tran.Commit()

                ' Commits the object-cache changes only after the database commit has gone
                ' through.
                _sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()

            ' Failed means some rows failed and were already reported. Any other exception is
            ' returned as Exception with its message, and ImportProductFile replaces that with its
            ' own summary.
            If errorsExist Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves each pallet row for one product within the caller's transaction. It reports every
    ''' failed save against the product's line and returns Failed if any save failed. Rolling back
    ''' is left to CreateProducts.
    ''' </summary>
    Private Function CreateProductToPalletTypes(ByVal productToPalletTypeDt As DataTable, ByVal productCode As String,
                                                ByVal lineNumber As Integer, ByVal tran As DbTransaction) _
        As IMethodResult
        Dim result As IMethodResult
        Dim errorsExist As Boolean

        ' Goes on after a failed save, so every bad pallet row of the product is reported.
        For Each erow As DataRow In productToPalletTypeDt.Rows
            Dim busObj As New ProductToPalletType(_sysArgs, tran)
            ' Resolves through the id that CreateProducts registered just before this call.
            busObj.ProductId = GetIdFromMappingObject("Product Code", erow)
            busObj.PalletTypeId = GetIdFromMappingObject("Pallet Type Code", erow)
            busObj.DeletedDate = EmptyDateValue
            busObj.UnitsPerPallet = NzDec(erow, "Units Per Pallet")
            busObj.NettWeight = NzDec(erow, "Nett Weight")
            busObj.GrossWeight = NzDec(erow, "Gross Weight")
            busObj.PackagingMaterialSetId = GetIdFromMappingObject("Packaging Material Set", erow)
            result = busObj.SaveRecord

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errorsExist = True
                RaiseEvent UpdateDetails(
                    String.Format("Line {0}: Error creating product to pallet type for product {1}. {2}",
                              lineNumber, productCode, result.ErrorMessage))
            End If
        Next

        If errorsExist Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Looks up the id cached for this field's code and parent code in the row. It returns 0, the
    ''' Integer default, when no entry matches.
    ''' </summary>
    Private Function GetIdFromMappingObject(ByVal fieldName As String, ByVal row As DataRow) As Integer
        Dim code As String = NzStr(row, fieldName)
        ' For product fields, the parent code is read from the column named by ParentName,
        ' matching the key that RecordExists stored.
        Dim parentCode As String = NzStr(row, (From f As ProductField In ProductFields Where f.Name = fieldName Select f.ParentName).FirstOrDefault)
        Dim fieldId As Integer = (From v In _validCodeToIdMap Where v.Name = fieldName And v.Code = code And _
                                     v.ParentCode = parentCode Select v.Id).FirstOrDefault

        Return fieldId
    End Function

#End Region

End Class
