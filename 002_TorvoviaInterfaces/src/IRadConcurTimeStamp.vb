''' <summary>
''' A record carrying the row version (SQL Server timestamp) it was read with, for concurrency
''' checks on save.
''' </summary>
Public Interface IRadConcurTimeStamp

  Property ConcurTimeStamp() As Byte()

End Interface
