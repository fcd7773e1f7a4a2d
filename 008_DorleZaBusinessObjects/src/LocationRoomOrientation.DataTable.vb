' Builds the in-memory DataTable that holds one LocationRoomOrientation record. It has one column
' per persisted field, and the defaults make a fresh row read as unsaved and undeleted: Id 0, an
' empty description, and the deleted date set to the shared empty-date constant.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Z.BulkOperations
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class LocationRoomOrientation
    Inherits BaseBusinessClass

#Region " DataTable Methods "

    'Creates the class's datatable definition.
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn

            dc = New DataColumn(FieldNames.LocationRoomOrientationId, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            ' The description column is named by DISPLAY_FIELDNAME, which holds the same text as
            ' FieldNames.LocationRoomOrientationDescription.
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)

            ' There is no default here; AddNew stamps the current time into this column.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dc)

            ' The timestamp column starts as Nothing and is filled from the database after each
            ' save, so that later updates can be checked for concurrency.
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With
    End Sub
#End Region

End Class
