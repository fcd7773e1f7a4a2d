' Stores and reads typed application settings as AppRegistry rows, each addressed by a section
' (branch) name and a key name. Every getter and setter opens its own AppRegistry record with the
' shared system arguments and the optional transaction, so writes join that transaction when one
' is given. Setters update the row when it is found and add it when it is not, while getters fall
' back to the caller's default. After CacheReadValues loads the whole table, GetValue, GetText and
' the typed getters built on GetValue read from an in-memory view instead of the database.
Imports Torvovia.Interfaces

Namespace RegistryWrappers
Public MustInherit Class BaseAppRegistryWrapper

  Protected mSysArgs As ISystemArguments
  ''' <summary>
  ''' May be Nothing. It is passed to every AppRegistry and to the cache query, so all reads and
  ''' writes of one wrapper run on the same transaction.
  ''' </summary>
  Protected mDbTransaction As System.Data.Common.DbTransaction

  Protected Sub New()
    ' Uses the shared system arguments held by BaseBusinessClass and no transaction.
    NewCommon(BaseBusinessClass.SysArgsCommon, Nothing)
  End Sub

  Protected Sub New(ByVal sysArgs As ISystemArguments)
    NewCommon(sysArgs, Nothing)
  End Sub

  Protected Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    NewCommon(sysArgs, transaction)
  End Sub

  Protected Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mDbTransaction = transaction
  End Sub

#Region " Image "

  ''' <summary>
  ''' Image bytes come from the AppImage column via GetBytes, which bypasses the read cache. When no
  ''' row exists or the conversion yields nothing, ifNull is returned.
  ''' </summary>
  Protected Function GetImage(ByVal sectionName As String, ByVal key As String, ByVal ifNull As System.Drawing.Image) As System.Drawing.Image
    Dim rslt As System.Drawing.Image = Nothing
    AppRegistry.Byte2Image(rslt, GetBytes(sectionName, key, Nothing))
    If rslt Is Nothing Then
      Return ifNull
    End If
    Return rslt
  End Function

  Protected Sub SetImage(ByVal sectionName As String, ByVal key As String, ByVal value As System.Drawing.Image)
    Dim bytes As Byte() = Nothing
    AppRegistry.Image2Byte(value, bytes)
    SetBytes(sectionName, key, bytes)
  End Sub

#End Region

#Region " byte() "

  Protected Function GetBytes(ByVal sectionName As String, ByVal key As String, ByVal ifNull() As Byte) As Byte()
    Dim ar As New AppRegistry(mSysArgs, mDbTransaction)
    ' Any status other than Success, including errors, yields ifNull rather than an exception.
    If ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
      Return ar.AppImage
    End If
    Return ifNull
  End Function

  Protected Sub SetBytes(ByVal sectionName As String, ByVal key As String, ByVal value() As Byte)
    Dim ar As New AppRegistry(mSysArgs, mDbTransaction)
    Dim rslt As IMethodResult
    rslt = ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key)
    ' Success keeps the opened row, and NotFound starts a new one with section and key set. For
    ' example, saving ("Layout","Logo") the first time adds a row, and later saves overwrite its
    ' AppImage. Any other status throws before anything is written.
    Select Case rslt.Result
      Case IMethodResult.MethodResultStatus.Success

      Case IMethodResult.MethodResultStatus.NotFound
        ar.AddNew()
        ar.AppRegistryBranchName = sectionName
        ar.KeyName = key

      Case Else
        Throw New ApplicationException("Error Saving Registry Value, Open Record Failed: " & rslt.ErrorMessage)
    End Select
    ar.AppImage = value
    ' A failed save is raised as an exception, whereas the getters fall back to their defaults on
    ' failure.
    rslt = ar.SaveRecord
    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException("Error Saving Registry Value: " & rslt.ErrorMessage)
    End If
  End Sub

#End Region

#Region " string "

  Protected Function GetValue(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Dim ar As AppRegistry
    ' With the cache loaded, values come from the snapshot taken by CacheReadValues. Later
    ' SetValue calls write only to the database, so they are not seen here until CacheReadValues
    ' runs again.
    If UseReadCache Then
      Return GetCachedKeyValue(sectionName, key, ifNull)
    End If
    ar = New AppRegistry(mSysArgs, mDbTransaction)
    If ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
      Return ar.KeyValue
    End If
    Return ifNull
  End Function

  Protected Sub SetValue(ByVal sectionName As String, ByVal key As String, ByVal value As String)
    Dim ar As New AppRegistry(mSysArgs, mDbTransaction)
    Dim rslt As IMethodResult
    rslt = ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key)
    Select Case rslt.Result
      Case IMethodResult.MethodResultStatus.Success

      Case IMethodResult.MethodResultStatus.NotFound
        ar.AddNew()
        ar.AppRegistryBranchName = sectionName
        ar.KeyName = key

      Case Else
        Throw New ApplicationException("Error Saving Registry Value, Open Record Failed: " & rslt.ErrorMessage)
    End Select
    ar.KeyValue = value
    rslt = ar.SaveRecord
    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException("Error Saving Registry Value: " & rslt.ErrorMessage)
    End If
  End Sub

#End Region

#Region " boolean "

  Protected Function GetBoolean(ByVal sectionName As String, ByVal key As String, ByVal ifNull As Boolean) As Boolean
    ' The stored text is converted to Boolean implicitly. Both the "1"/"0" written by SetBoolean
    ' and the "True"/"False" default text convert, while other text throws.
    Return GetValue(sectionName, key, ifNull.ToString)
  End Function

  Protected Sub SetBoolean(ByVal sectionName As String, ByVal key As String, ByVal value As Boolean)
    SetValue(sectionName, key, IIf(value, "1", "0"))
  End Sub

#End Region

#Region " integer "

  Protected Function GetInteger(ByVal sectionName As String, ByVal key As String, ByVal ifNull As Integer) As Integer
    ' Stored text converts implicitly to Integer, so a non-numeric stored value throws when read.
    Return GetValue(sectionName, key, ifNull.ToString)
  End Function

  Protected Sub SetInteger(ByVal sectionName As String, ByVal key As String, ByVal value As Integer)
    SetValue(sectionName, key, value.ToString)
  End Sub

#End Region

#Region " double "

  Protected Function GetDouble(ByVal sectionName As String, ByVal key As String, ByVal ifNull As Double) As Double
    Return GetValue(sectionName, key, ifNull.ToString)
  End Function

  Protected Sub SetDouble(ByVal sectionName As String, ByVal key As String, ByVal value As Double)
    ' The value is written, and read back by GetDouble, using the current culture's number format,
    ' so text written under one culture may not read back the same under another.
    SetValue(sectionName, key, value.ToString)
  End Sub

#End Region

#Region " text "

  Protected Function GetText(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    ' Text lives in the XMLValue column, apart from the KeyValue column used by GetValue, so the
    ' same section and key can hold both.
    If UseReadCache Then
      Return GetCachedXmlValue(sectionName, key, ifNull)
    End If
    Dim ar As New AppRegistry(mSysArgs, mDbTransaction)
    If ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key).Result = IMethodResult.MethodResultStatus.Success Then
      Return ar.XMLValue
    Else
      Return ifNull
    End If
  End Function

  Protected Sub SetText(ByVal sectionName As String, ByVal key As String, ByVal value As String)
    Dim ar As New AppRegistry(mSysArgs, mDbTransaction)
    Dim rslt As IMethodResult
    rslt = ar.OpenRecordByAppRegistryBranchNameKeyName(sectionName, key)
    Select Case rslt.Result
      Case IMethodResult.MethodResultStatus.Success

      Case IMethodResult.MethodResultStatus.NotFound
        ar.AddNew()
        ar.AppRegistryBranchName = sectionName
        ar.KeyName = key

      Case Else
        Throw New ApplicationException("Error Saving Registry Text Value, Open Record Failed: " & rslt.ErrorMessage)
    End Select
    ar.XMLValue = value
    rslt = ar.SaveRecord
    If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException("Error Saving Registry Text Value: " & rslt.ErrorMessage)
    End If
  End Sub

#End Region

#Region " Read Cache Stuff "

  Private Property UseReadCache As Boolean
  Private _readCacheView As DataView

  Public Sub CacheReadValues()
    Dim dt As DataTable
    Dim cmd As String
    cmd = "SELECT  AppRegistryID, AppRegistryBranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp, AppImage FROM [Core].[AppRegistry]"
    ' Loads every row of the table in one query. When it returns no rows the cache stays off and
    ' reads keep going to the database.
    dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    If dt Is Nothing OrElse dt.Rows.Count = 0 Then
      Exit Sub
    End If
    _readCacheView = New DataView(dt)
    _readCacheView.Sort = $"[{"AppRegistryBranchName"}],[{"KeyName"}]"
    ' The flag is set only after the view is ready, and nothing here turns it off again.
    UseReadCache = True
  End Sub

  Private Function GetCachedKeyValue(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Return GetCachedValueField(sectionName, key, ifNull, "KeyValue")
  End Function

  Private Function GetCachedXmlValue(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Return GetCachedValueField(sectionName, key, ifNull, "XMLValue")
  End Function

  Private Function GetCachedValueField(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String, ByVal fieldName As String) As String
    ' Quotes in names are doubled for the filter expression, so key O'Brien becomes 'O''Brien'.
    ' The filter stays set on the shared view after the call.
    _readCacheView.RowFilter = $"[{"AppRegistryBranchName"}] = '{Replace(sectionName, "'", "''")}' AND [{"KeyName"}] = '{Replace(key, "'", "''")}'"
    If _readCacheView.Count = 0 Then
      Return ifNull
    End If
    ' The first matching row wins, and a DB null in the requested column counts as missing.
    If IsDBNull(_readCacheView(0).Item(fieldName)) Then
      Return ifNull
    End If
    Return CStr(_readCacheView(0).Item(fieldName))
  End Function

#End Region

End Class
End Namespace
