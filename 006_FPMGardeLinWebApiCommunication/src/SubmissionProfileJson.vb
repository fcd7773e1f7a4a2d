''' <summary>
''' Submission profile record with no members beyond the inherited base.
''' </summary>
Public Class SubmissionProfileJson
    Inherits BaseMasterDataJson

End Class
