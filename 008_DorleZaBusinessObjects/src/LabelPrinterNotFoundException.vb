''' <summary>
''' class for LabelPrinterNotFoundException exceptions
''' </summary>
''' <remarks></remarks>
Public Class LabelPrinterNotFoundException
  Inherits System.Exception
    
  ''' <summary>
  ''' Without a message, the base Exception supplies its default text.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(message As String)
    MyBase.New(message)
  End Sub

End Class
