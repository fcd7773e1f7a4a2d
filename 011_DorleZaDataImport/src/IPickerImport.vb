''' <summary>
''' Contract that turns a picker file, a season id and a group id into a DataTable.
''' </summary>
Public Interface IPickerImport
    Function ImportPickerData(filePath As String, payrollSeasonId As Integer, pickerGroupId As Integer) As DataTable
End Interface
