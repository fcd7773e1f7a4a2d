''' <summary>
''' ISeltaRenApplication.CreateAuditItemForAction accepts any object that implements this
''' interface.
''' </summary>
Public Interface IRadAuditableBusinessObject

    Sub BeforeAuditColumnWrite(ByVal e As BeforeAuditColumnWriteArguments)

End Interface
