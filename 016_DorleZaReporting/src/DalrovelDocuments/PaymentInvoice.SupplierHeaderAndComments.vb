' Fills the supplier and facility blocks of a payment invoice's group header just before the
' header prints. The handler takes the SupplierId and FacilityId from the first row of
' ReportDataSource and opens each record through its business object. It then copies the
' description, phone, ABN and physical-address lines into the header cells. Both lookups use one
' physical address type id read through Registry.AppReg. A block keeps its designed text when its
' id is not positive or its record fails to open.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Namespace DalrovelDocuments
Partial Public Class PaymentInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint

        ' Used by the supplier and facility address filters below.
        Dim physicalAddressTypeId As Integer = Registry.AppReg(_sysArgs, Nothing).PhysicalAddressTypeId

        Dim suppSource As New Supplier(_sysArgs)
        ' FirstOrDefault over an empty data source yields 0, which the check below treats as no
        ' supplier; only the first row's value is ever used.
        Dim supplierId = (From dr As DataRow In Me.ReportDataSource
                Select RadExtensions.NzInt(dr, "SupplierId")).FirstOrDefault

        If supplierId > 0 Then
            If suppSource.OpenRecord(supplierId).IsSuccessful Then
                cellSupplierDescription.Text = suppSource.SupplierDescription
                ' Every communication whose type id is 1 overwrites the phone cell, so when
                ' several match, the last one in the collection is shown.
                For Each ec As EntityCommunication In suppSource.Entity.EntityCommunications
                    Select Case ec.EntityCommunicationTypeId
                        Case 1
                            cellSupplierPhone.Text = "Phone: " & ec.Detail
                    End Select
                Next
                cellSupplierABN.Text = "ABN: " & suppSource.Entity.GstRegistrationNo
                ' Only the first address of the physical type is used; with none, both address
                ' cells keep their designed text.
                Dim physicalAddress = (From ea As EntityAddress In suppSource.Entity.EntityAddresss
                                       Where ea.EntityAddressTypeId = physicalAddressTypeId
                                      ).FirstOrDefault
                If physicalAddress IsNot Nothing Then
                    cellSupplierAddressLine1.Text = physicalAddress.StreetNumber
                    ' The second line joins city, country and postal code with single spaces, all
                    ' on one line.
                    cellSupplierAddressLine2.Text = physicalAddress.CityTown & " " _
                                            & physicalAddress.Country & " " _
                                            & physicalAddress.PostalCode
                End If

            End If
        End If

        Dim facilitySource As New Facility(_sysArgs)
        Dim facilityId = (From dr As DataRow In Me.ReportDataSource
                Select RadExtensions.NzInt(dr, "FacilityId")).FirstOrDefault

        ' This follows the supplier flow, but the phone is picked by the Phone enumeration value,
        ' so the first match wins rather than the last.
        If facilityId > 0 Then
            With facilitySource
                If .OpenRecord(facilityId).IsSuccessful Then
                    cellFacilityDescription.Text = .FacilityDescription

                    Dim facilityPhone = (From ec As EntityCommunication In .Entity.EntityCommunications
                                        Where ec.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone
                                        ).FirstOrDefault

                    ' The null-conditional yields Nothing when no phone entry exists, and VB
                    ' string concatenation treats Nothing as empty, so the cell then reads just
                    ' "Phone: ".
                    cellFacilityPhone.Text = "Phone: " & facilityPhone?.Detail


                    Dim physicalAddress = (From ea As EntityAddress In .Entity.EntityAddresss
                                           Where ea.EntityAddressTypeId = physicalAddressTypeId
                                          ).FirstOrDefault
                    If physicalAddress IsNot Nothing Then
                        cellFacilityAddressLine1.Text = physicalAddress.StreetNumber
                        cellFacilityAddressLine2.Text = physicalAddress.CityTown & " " _
                                                & physicalAddress.Country & " " _
                                                & physicalAddress.PostalCode
                    End If

                End If
            End With
        End If
    End Sub

    Private Sub lblComments_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblComments.BeforePrint
    End Sub

End Class
End Namespace
