' Imports picker records from a comma-separated file into a chosen payroll season and picker
' group, and returns a table that reports each row's outcome. ImportPickerData opens the season
' and group, reads every line, builds the table's columns from the header line and fills one row
' for each later line. CreatePickerData then saves each row as a Picker and stamps its result on
' the row. The header mapping is kept in _fieldNameMap, which CreateEmptyDataTable fills and
' CreatePickerData reads, so the table must be built before any picker is saved.
Imports System.IO

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects

Public Class MontagePickerImport
    Implements IPickerImport

    ''' <summary>
    ''' Passed to every business object, registry lookup and object-event call made here.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' Keys are Picker property names and values are the header text they came from; it is rebuilt
    ''' on each import call.
    ''' </summary>
    Private _fieldNameMap As Dictionary(Of String, String)
    Private _successDt As DataTable = New DataTable
    Private _errorDt As DataTable = New DataTable

    ''' <summary>
    ''' Width that payroll codes are left-padded to with zeros, read from the application registry
    ''' on each import.
    ''' </summary>
    Private _payrollCodeLength As Integer
    Private _payrollSeason As PayrollSeason
    Private _pickerGroup As PickerGroup

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Throws if the season or group cannot be opened, or if the file is missing or has no lines.
    ''' Save failures on single rows do not throw; they are reported in the ImportResult column, and
    ''' those rows come back first.
    ''' </summary>
    Public Function ImportPickerData(filePath As String, payrollSeasonId As Int32, pickerGroupId As Int32) As DataTable Implements IPickerImport.ImportPickerData
        Dim returnDataTable As New DataTable
        Dim msg As IMethodResult = Nothing
        Dim fileList As String()

        _payrollSeason = New PayrollSeason(_sysArgs)
        _pickerGroup = New PickerGroup(_sysArgs)

        msg = _payrollSeason.OpenRecord(payrollSeasonId)
        If msg.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Error opening specified payroll season - {0}", msg.ErrorMessage))
        End If
        msg = Nothing

        msg = _pickerGroup.OpenRecord(pickerGroupId)
        If msg.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(String.Format("Error opening specified picker group - {0}", msg.ErrorMessage))
        End If
        msg = Nothing

        If Not File.Exists(filePath) Then
            Throw New ApplicationException("Unable to locate selected file.")
        Else
            fileList = File.ReadAllLines(filePath)
            ' A file holding only a header still passes here and yields an empty table.
            If fileList Is Nothing OrElse fileList.Count = 0 Then
                Throw New ApplicationException("No data could be read from the selected file.")
            End If
        End If

        With Registry.AppReg(_sysArgs)
            _payrollCodeLength = .PickerPayrollCodeLength
        End With

        _fieldNameMap = New Dictionary(Of String, String)
        returnDataTable = CreateEmptyDataTable(fileList(0)).Clone
        PopulateData(returnDataTable, fileList)

        CreatePickerData(returnDataTable)

        ' Create a new sorted table. Sort by ImportResultId so that fails are at the top and successes at the bottom.
        returnDataTable = New DataView(returnDataTable) With {
            .Sort = "ImportResultId"
        }.ToTable()

        ' The column is added without a type, so it holds strings and the sort above is textual,
        ' yet "0" (Fail) still comes before "1" (Success). The column is dropped once the order is
        ' fixed.
        returnDataTable.Columns.Remove("ImportResultId")

        Return returnDataTable
    End Function

    ''' <summary>
    ''' Each header becomes a column named by its mapped property, so data columns sit in header
    ''' order ahead of the six added ones, which CreateNewRow relies on when it fills by position.
    ''' </summary>
    Private Function CreateEmptyDataTable(headerRow As String) As DataTable
        Dim colNames As String() = headerRow.Split(","c)
        Dim newDt As New DataTable
        Dim tblColumns As DataColumnCollection = newDt.Columns

        For Each colName As String In colNames
            Dim map As KeyValuePair(Of String, String) = CreateFieldNameMap(colName)
            ' Dictionary.Add throws on a repeated key, so two headers that map to the same
            ' property name abort the import.
            _fieldNameMap.Add(map.Key, map.Value)
            tblColumns.Add(map.Key)
        Next

        ' Add new columns to info. We capture them here so that the user can see which payroll season and picker group they will be assigned to.
        tblColumns.Add("PayrollSeasonId")
        tblColumns.Add("PayrollSeasonCode")
        tblColumns.Add("PickerGroupId")
        tblColumns.Add("PickerGroupCode")
        tblColumns.Add("ImportResultId")
        tblColumns.Add("ImportResult")

        tblColumns = Nothing

        Return newDt
    End Function

    ''' <summary>
    ''' Translates one header text to a Picker property name; text outside the four known headers
    ''' maps to an empty name.
    ''' </summary>
    Private Function CreateFieldNameMap(columnName As String) As KeyValuePair(Of String, String)
        Dim dmsFieldName As String = ""
        Select Case columnName
            Case "Picker Code"
                dmsFieldName = "PickerCode"
            Case "Employee Surname"
                dmsFieldName = "LastName"
            Case "Employee First Name"
                dmsFieldName = "FirstName"
            Case "Payroll Code"
                dmsFieldName = "PayrollCode"
        End Select

        Return New KeyValuePair(Of String, String)(dmsFieldName, columnName)
    End Function

    Private Sub PopulateData(ByRef dt As DataTable, fileData As String())
        Dim count As Integer = fileData.Length - 1
        ' Starts at 1 to skip the header line; when count is 0 the loop does nothing.
        For i = 1 To count
            dt.Rows.Add(CreateNewRow(dt, fileData(i)))
        Next
    End Sub

    Private Function CreateNewRow(dt As DataTable, dataString As String) As DataRow
        Dim newDataRow As DataRow = dt.NewRow
        ' Values are placed by position only. A line with fewer fields leaves the later columns
        ' empty, and one with more fields than the table has columns throws.
        Dim rowData As String() = dataString.Split(","c)
        Dim rowDataCount As Integer = rowData.Length - 1

        For i = 0 To rowDataCount
            newDataRow(i) = rowData(i)
        Next

        Return newDataRow
    End Function

    Private Sub CreatePickerData(ByRef dt As DataTable)

        ' Object events are cached while the rows are saved and committed once after the loop.
        _sysArgs.ObjectEvents.CacheStart()


        For Each dr As DataRow In dt.Rows

            Dim resultMsg As String = "Picker record saved"
            Dim resultId As Integer = ImportResultId.Success
            Dim msg As IMethodResult

            Try
                Dim pickerImport As New Picker(_sysArgs)

                Dim args As New Picker.FilterArguments()

                ' Example: with a code length of 6, "123" becomes "000123" before the lookup, so
                ' codes match however the file wrote them. PadLeft leaves longer codes unchanged.
                args.PayrollCode = dr.NzStr("PayrollCode").PadLeft(_payrollCodeLength, "0"c)
                args.PayrollSeasonId = CInt(_payrollSeason.ID)
                args.PickerGroupId = CInt(_pickerGroup.ID)


                ' A picker that already matches the code, season and group is updated; otherwise a
                ' new one is added.
                msg = pickerImport.OpenRecordByFilterArguments(args)
                If msg.Result <> IMethodResult.MethodResultStatus.Success Then
                    pickerImport.AddNew()
                End If

                For Each map As KeyValuePair(Of String, String) In _fieldNameMap
                    Dim fieldValue As String = ""
                    Dim piType As Type = pickerImport.GetType

                    fieldValue = dr.NzStr(map.Key)

                    Select Case map.Key
                        Case "PayrollCode"
                            fieldValue = fieldValue.PadLeft(_payrollCodeLength, "0"c)
                            dr.Item(map.Key) = fieldValue
                        Case "PickerCode"
                            ' A blank picker code gets the next generated code, which is also
                            ' written back to the row so the result table shows it.
                            If String.IsNullOrEmpty(fieldValue) Then
                                Dim p As Picker = New Picker(_sysArgs)
                                fieldValue = p.GetNextPickerCode()
                                dr.Item(map.Key) = fieldValue
                            End If
                    End Select

                    ' Sets the property named by the map key through reflection. The property must
                    ' exist on Picker and accept a String, or the row fails through the catch
                    ' below.
                    piType.GetProperty(map.Key).SetValue(pickerImport, fieldValue, Nothing)
                    piType = Nothing

                Next

                ' Applied to both found and newly added records before saving.
                pickerImport.PayrollSeasonId = CInt(_payrollSeason.ID)
                pickerImport.PickerGroupId = CInt(_pickerGroup.ID)

                msg = pickerImport.SaveRecord()
                If msg.Result <> IMethodResult.MethodResultStatus.Success Then
                    resultMsg = msg.ErrorMessage
                    resultId = ImportResultId.Fail
                End If

                pickerImport = Nothing
            Catch ex As Exception
                resultMsg = ex.Message
                resultId = ImportResultId.Fail
            End Try

            ' Apply data to picker row
            dr("PayrollSeasonId") = CInt(_payrollSeason.ID)
            ' Season and group details are written even for failed rows, showing where the picker
            ' was meant to go.
            dr("PayrollSeasonCode") = _payrollSeason.PayrollSeasonCode
            dr("PickerGroupId") = CInt(_pickerGroup.ID)
            dr("PickerGroupCode") = _pickerGroup.PickerGroupCode

            dr("ImportResult") = resultMsg
            dr("ImportResultId") = resultId
        Next

        _sysArgs.ObjectEvents.CacheObjectTypeCommit()

    End Sub

    Private Class FieldNames
        Public Const PickerCode As String = "PickerCode"
        Public Const LastName As String = "LastName"
        Public Const FirstName As String = "FirstName"
        Public Const PayrollCode As String = "PayrollCode"
    End Class

    ''' <summary>
    ''' Stored on each row and used as the sort key, so Fail must sort before Success.
    ''' </summary>
    Private Enum ImportResultId
        Fail = 0
        Success = 1
    End Enum

End Class
