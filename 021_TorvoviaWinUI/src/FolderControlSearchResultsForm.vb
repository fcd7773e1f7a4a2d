''' <summary>
''' Searches the files in one folder that match a wildcard pattern for a piece of text, lists the
''' files that contain it, and opens a listed file when it is double-clicked. OpenForm drives the
''' flow. RunSearch checks the input, reads each matching file through GetFileContents and fills the
''' list box. The form is shown only when RunSearch returns True. Problems are reported in message
''' boxes rather than thrown.
''' </summary>
Public Class FolderControlSearchResultsForm

    Public Sub OpenForm(folder As String, searchPattern As String, searchText As String)
        ' RunSearch returns True whenever any file matches the pattern, even if none contains the
        ' text, so the form can open with an empty list.
        If RunSearch(folder, searchPattern, searchText) Then
            Show()

        Else
            Close()
        End If
    End Sub

    Private Function GetFileContents(fileName As String) As String
        Dim sContents As String = String.Empty
        Dim srStreamReader As System.IO.StreamReader = Nothing
        Try
            srStreamReader = New System.IO.StreamReader(fileName)
            sContents = srStreamReader.ReadToEnd()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If srStreamReader IsNot Nothing Then srStreamReader.Close()
        End Try
        ' After a read failure the text is empty, so that file counts as not containing the search
        ' text.
        Return sContents
    End Function

    Private Function FileContainsString(searchWord As String, fileName As String) As Boolean
        Dim sContents As String = GetFileContents(fileName)
        ' The search is case-sensitive. The search text is never empty here, so empty contents
        ' give -1 and False.
        Return sContents.IndexOf(searchWord) >= 0
    End Function

    ''' <summary>
    ''' Failed checks fall through without a Return, so the function yields False.
    ''' </summary>
    Private Function RunSearch(path As String, searchPattern As String, searchText As String) As Boolean
        If Len(searchText) = 0 Then
            MsgBox("No text entered to search for.", MsgBoxStyle.Exclamation, "")
        ElseIf Not System.IO.Directory.Exists(path) Then
            MsgBox("Import folder path of " & path & " does not exist.", MsgBoxStyle.Exclamation, "")
        Else
            Dim diInfo As New System.IO.DirectoryInfo(path)
            Dim afiFiles() As System.IO.FileInfo = diInfo.GetFiles(searchPattern)
            If afiFiles.Length = 0 Then
                MsgBox("No files found in dir: " & diInfo.FullName, MsgBoxStyle.Exclamation, "")
            Else
                With Me.ListBoxSearchResults
                    ' Items are FileInfo objects; the list shows only Name, while the double-click
                    ' handler uses FullName.
                    .DisplayMember = "Name"
                    .Items.Clear()
                    Dim iPos As Integer
                    For iPos = 0 To afiFiles.Length - 1
                        If FileContainsString(searchText, afiFiles(iPos).FullName) Then
                            .Items.Add(afiFiles(iPos))
                        End If
                    Next
                End With
                Return True
            End If
        End If
    End Function

    Private Sub ListBoxSearchResults_DoubleClick(sender As System.Object, e As System.EventArgs) Handles ListBoxSearchResults.DoubleClick
        Try
            With ListBoxSearchResults
                If .SelectedItem IsNot Nothing Then
                    System.Diagnostics.Process.Start(CType(.SelectedItem, System.IO.FileInfo).FullName)
                End If
            End With
        Catch ex As Exception
            ShowErr(ex, Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ShowErr(ByVal ex As System.Exception, ByVal message As String)
        ' A non-empty context is kept with the exception text on its own line after it.
        If message.Length > 0 Then
            message &= vbCrLf & ex.Message
        Else
            message = ex.Message
        End If
        MsgBox(message, MsgBoxStyle.Exclamation, Me.Name)
    End Sub
End Class
