Public Class BaseCustomFileImportOptions
    Implements ICustomFileImportOptions
    ''' <summary>
    ''' Indicate if the action should create a transaction or join a transaction created outside.
    ''' </summary>
    Public Property CreateTransaction As Boolean Implements ICustomFileImportOptions.CreateTransaction

    ''' <summary>
    ''' False makes imports join the caller's transaction by default.
    ''' </summary>
    Public Sub New()
        CreateTransaction = False
    End Sub

End Class
