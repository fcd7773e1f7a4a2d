' Imports a translation data set from a file the user picks, through the core application's object
' walker. The Import button calls ImportDataSet, which checks the file, requires system arguments,
' walks this form, then runs the import and reports the outcome in a message box.
Imports Torvovia.Interfaces

Public Class ImportTranslationsDataSetForm
    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        InitializeComponent()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnImport_Click(sender As Object, e As EventArgs) Handles BtnImport.Click
        ImportDataSet()
    End Sub

    Public Sub ImportDataSet()
        ' An empty name or a path that does not exist stops the import before any walker call.
        If rsTranslationFile.FileName = "" OrElse IO.File.Exists(rsTranslationFile.FileName) = False Then
            MessageBoxShowInfo("Please select a valid file to import.", Me.Text)
            Return
        End If
        Try
            If mSysArgs Is Nothing Then
                MessageBoxShowErr("Import is not available without system arguments.")
                Return
            End If
            mSysArgs.CoreApp.ObjectWalker.Walk(Me, String.Empty)
            Dim ImportDSResult As IMethodResult
            ImportDSResult = mSysArgs.CoreApp.ObjectWalker.ImportTranslationDataSet(rsTranslationFile.FileName)
            ' Only MrsOK counts as success, and any other status shows the result's error message.
            If ImportDSResult.Result = IMethodResult.MethodResultStatus.MrsOK Then
                MessageBoxShowInfo("Import Completed Successfully", Me.Text)
            Else
                MessageBoxShowErr(ImportDSResult.ErrorMessage)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
End Class
