' Shared, stateless helpers for Windows Forms code. Enum types become Value/Name DataTables, which
' the combo helper passes to UIHelper for binding. Images are carried as Base64 text of a JPEG
' encoding, and the decoder keeps the image's backing stream open. Event log writing, a
' property-grid debug window and a two-interface check on report criteria controls complete the
' set.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public NotInheritable Class Util

    ''' <summary>
    ''' Builds one row per enum value, with Value as Integer and Name with underscores turned into
    ''' spaces, then lets Core.Data add an extra item according to addItem; for
    ''' GridLayoutPeserveOption the rows run from (0, Off) to (3, Custom).
    ''' </summary>
    Public Shared Function GetDataTableFromEnum(ByVal myEnumType As Type, _
                                                Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.UseDefaultSetting _
                                                ) As DataTable

        Dim dtEnum As New DataTable
        dtEnum.Columns.Add(New DataColumn("Value", GetType(Integer)))
        dtEnum.Columns.Add(New DataColumn("Name", GetType(String)))
        For Each enumValue As Object In [Enum].GetValues(myEnumType)
            ' Passing True to LoadDataRow accepts each row as it is loaded, and CInt needs every
            ' enum value to fit in an Integer.
            dtEnum.LoadDataRow(New Object() {CInt(enumValue), [Enum].GetName(myEnumType, enumValue).Replace("_", " ")}, True)
        Next
        Torvovia.Core.Data.AddItemToDataTable(dtEnum, addItem)
        Return dtEnum

    End Function

    Public Shared Sub PopulateComboFromEnum(ByVal ctrl As Control, _
                                            ByVal myEnumType As Type, _
                                            Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.UseDefaultSetting)

        UIHelper.ComboBoxBindDataTable(Util.GetDataTableFromEnum(myEnumType, addItem), ctrl)

    End Sub

    ''' <summary>
    ''' Nothing gives an empty string. Any other image is encoded as JPEG first, so the string
    ''' decodes back to a JPEG whatever the source format was.
    ''' </summary>
    Public Shared Function ConvertImageToString(ByVal value As Drawing.Image) As String

        If value Is Nothing Then Return ""

        Dim encodedImageString As String = ""
        Using mStream As New IO.MemoryStream()
            value.Save(mStream, ImageFormat.Jpeg)
            mStream.Flush()
            mStream.Position = 0
            encodedImageString = Convert.ToBase64String(mStream.ToArray)
        End Using
        Return encodedImageString

    End Function

    Public Shared Function ConvertStringToImage(ByVal imageEncodedString As String) As Drawing.Image

        If String.IsNullOrEmpty(imageEncodedString) Then Return Nothing

        Dim img As Drawing.Image = Nothing
        ' Text that is not valid Base64 makes FromBase64String throw before any image is built.
        Dim bytes() As Byte = Convert.FromBase64String(imageEncodedString)
        ' The image reads from this stream for its whole lifetime, so the stream is left open.
        Dim mStream As New IO.MemoryStream(bytes)
        mStream.Position = 0
        img = Drawing.Image.FromStream(mStream)
        Return img

    End Function

    Public Shared Sub WriteToEventLog(ByVal message As String, _
                                      ByVal logType As System.Diagnostics.EventLogEntryType)
        ' Each entry is prefixed with the executable path and " v" plus the product version, with
        ' the message on the next line.
        message = Application.ExecutablePath + " v" + Application.ProductVersion + vbCrLf + message
        Dim source As String = System.Windows.Forms.Application.ProductName
        Try
            ' On first use, the product name is registered as a source in the Application log.
            If Not System.Diagnostics.EventLog.SourceExists(source) Then
                System.Diagnostics.EventLog.CreateEventSource(source, "Application")
            End If
            System.Diagnostics.EventLog.WriteEntry(source, message, logType)
        Catch ex As System.Security.SecurityException
            ' Without the needed rights the entry is not written.
        End Try
    End Sub

    ''' <summary>
    ''' Opens a bare form filled by a PropertyGrid. A modal form is disposed after it closes; a
    ''' modeless one is left to close on its own.
    ''' </summary>
    Public Shared Sub DebugShowPropertyGrid(ByVal selectedObject As Object, _
                                            ByVal showModal As Boolean)

        Dim f As New Form
        Dim pg As New PropertyGrid
        pg.Parent = f
        pg.Dock = DockStyle.Fill
        pg.SelectedObject = selectedObject
        If showModal Then
            f.ShowDialog()
            f.Dispose()
        Else
            f.Show()
        End If

    End Sub

    ''' <summary>
    ''' Both type checks always run, because And does not short-circuit. The result is True only
    ''' when the value implements both interfaces.
    ''' </summary>
    Public Shared Function ReportCriteriaControlObjectIsExtended(value As Object) As Boolean

        If TypeOf value Is Torvovia.WinUI.IReportCriteriaControl And TypeOf value Is Torvovia.WinUI.IReportCriteriaControlExtended Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
