' Defines the eight column names of a ModuleLicense row as constants. ToArray returns them in the
' same order as the columns that mDataTableInit creates, and ModuleLicense passes this array to
' the base InitDataRow and returns it from GetFieldNames.
Partial Public Class ModuleLicense

  Public Class FieldNames
    Public Const LicenseId As String = "LicenseId"
    Public Const ModuleKey As String = "ModuleKey"
    Public Const ModuleName As String = "ModuleName"
    Public Const ValidationKey As String = "ValidationKey"
    Public Const LicenseInfo As String = "LicenseInfo"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const CreatedDateTime As String = "CreatedDateTime"

    Public Shared Function ToArray() As String()
      Return New String() {LicenseId _
      , ModuleKey _
      , ModuleName _
      , ValidationKey _
      , LicenseInfo _
      , DeletedDate _
      , ConcurTimeStamp _
      , CreatedDateTime _
      }
    End Function

  End Class

End Class
