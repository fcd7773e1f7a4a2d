' Builds two address blocks, destination and source, from the report's current data row. Each
' block has three lines. Line one joins the street number and road, line two joins the suburb,
' town and post code, and line three is the country column on its own. Each block reuses one
' StringBuilder, and GetAddressLine both reads and empties it between lines. Only the destination
' lines are passed to ReportHelper.SetLabelText.
Imports System.Text

Partial Public Class DeliveryDocketWelvafen
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Values come from GetCurrentColumnValue, so the result depends on which row the report is
    ''' positioned on when this runs.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty
        Dim builder As StringBuilder = New StringBuilder()

        ' Each non-empty part is appended with one trailing space, so "12" and "Main St" give "12
        ' Main St ", trailing space included. Empty parts are skipped, so no double spaces appear.
        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("DestinationStreetNo"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("DestinationRoad"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationRoad"))))
        End If


        ' This must run before the suburb is appended. GetAddressLine clears the builder, so line
        ' two starts empty instead of repeating the street.
        addressLine1 = GetAddressLine(builder)

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("DestinationSuburb"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationSuburb"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("DestinationTown"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationTown"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("DestinationPostCode"))) Then
            builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationPostCode"))))
        End If

        addressLine2 = GetAddressLine(builder)
        ' The country is used as it stands, without the empty check the other parts get.
        addressLine3 = CStr(Me.GetCurrentColumnValue("DestinationCountry"))

        ' Labels are found by control name through ReportHelper, not set directly on the controls.
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress3.Name, addressLine3)
    End Sub

    Private Sub SetSourceAddressDetails()
        Dim sourceAddressLine1 As String = String.Empty
        Dim sourceAddressLine2 As String = String.Empty
        Dim sourceAddressLine3 As String = String.Empty
        Dim sourceAddressBuilder As StringBuilder = New StringBuilder()

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("SourceStreetNo"))) Then
            sourceAddressBuilder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("SourceRoad"))) Then
            sourceAddressBuilder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRoad"))))
        End If


        ' This clears the shared builder here too, so the suburb, town and post code form a
        ' separate second line.
        sourceAddressLine1 = GetAddressLine(sourceAddressBuilder)

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("SourceSuburb"))) Then
            sourceAddressBuilder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceSuburb"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("SourceTown"))) Then
            sourceAddressBuilder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceTown"))))
        End If

        If Not String.IsNullOrEmpty(CStr(Me.GetCurrentColumnValue("SourcePostCode"))) Then
            sourceAddressBuilder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourcePostCode"))))
        End If

        sourceAddressLine2 = GetAddressLine(sourceAddressBuilder)
        sourceAddressLine3 = CStr(Me.GetCurrentColumnValue("SourceCountry"))
    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears it for reuse by the caller. An empty builder returns
    ''' "" and is left as it is.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String
        Dim addressLine As String = ""

        If builder.Length = 0 Then
            Return addressLine
        End If

        addressLine = builder.ToString()

        builder.Clear()

        Return addressLine
    End Function

End Class
