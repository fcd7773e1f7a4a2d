''' <summary>
''' ISeltaRenApplication.CreateAuditItemForAction accepts any object that implements this
''' interface.
''' </summary>
Public Interface IRadAuditableBusinessObject

    Sub BeforeAuditColumnWrite(ByVal e As BeforeAuditColumnWriteArguments)

    ReadOnly Property IsNew() As Boolean

    Function ValidateRecord() As List(Of IValidateRecordResult)

    ''' <summary>
    ''' Updates the data of a checked list control (for GenericUI screen enhancement)
    ''' </summary>
    ''' <param name="parentObjectTypeName">The (child) object type name is the get of the IDataObject containing the checked list control</param>
    ''' <param name="datObject">The object that defines the data (in the above mentioned checked list control)</param>
    Function SaveCheckedListData(ByVal datObject As IDataObject,
                                      parentObjectTypeName As String,
                                      ByVal parentId As Object,
                                      ByVal checkedValues() As Object,
                                      ByVal uncheckedValues() As Object,
                                      ByVal optionalArgument As Object) As IMethodResult

    ReadOnly Property ObjectHasBeenUpdated() As Boolean

    ''' <summary>
    ''' The last validation results, as XML.
    ''' </summary>
    Property ValidationResultsAsXML As String

    ReadOnly Property ReturnErrors As ArrayList
    ReadOnly Property WarnMessages As ArrayList

End Interface
