' Copies each customer group row from the master data set into the CustomerGroup table, updating
' the record with the same code or adding one, then raises RecordSaved with each save result. One
' CustomerGroup object is reused for every row, and CancelImport is checked before each row, so
' setting it during a run stops the loop before the next row.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Import CustomerGroup data from the GardeLin CustomerGroup table to the FPM CustomerGroup table
''' </summary>
Public Class CustomerGroupImport
    Implements IGardeLinMasterDataImporter

    Public Sub ImportData(ByVal sysArgs As ISystemArguments, ByVal dataSet As MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        Dim CustomerGroupRow As MasterDataSet.CustomerGroupRow
        Dim mr As IMethodResult
        Dim data As New CustomerGroup(sysArgs)
        For Each CustomerGroupRow In dataSet.CustomerGroup.Rows
            If CancelImport Then Exit Sub
            mr = data.OpenRecordByCustomerGroupCode(CustomerGroupRow.CustomerGroupCode)
            ' Any Result other than 1 means no record with this code was opened, so AddNew starts
            ' a fresh one before the fields are written.
            If mr.Result <> 1 Then
                data.AddNew()
            End If
            data.CustomerGroupCode = CustomerGroupRow.CustomerGroupCode
            data.CustomerGroupDescription = CustomerGroupRow.CustomerGroupDescription
            data.VendorNumber = CustomerGroupRow.VendorNumber
            data.DeletedDate = CustomerGroupRow.DeletedDate
            data.LabelAddressText = CustomerGroupRow.Address
            mr = data.SaveRecord
            ' The event is raised for failed saves too, and the loop carries on with the next row
            ' either way.
            RaiseEvent RecordSaved(mr, CustomerGroupRow.Table.TableName, CustomerGroupRow.CustomerGroupDescription)
        Next
        data = Nothing
    End Sub
    Public Event RecordSaved(result As IMethodResult, tableName As String, recordDescription As String) Implements IGardeLinMasterDataImporter.RecordSaved

    Private _CancelImport As Boolean
    Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property
End Class
