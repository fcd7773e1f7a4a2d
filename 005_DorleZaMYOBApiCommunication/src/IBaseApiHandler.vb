Imports System.Net.Http

''' <summary>
''' T is the entity type. Each method takes a signed-in service. ErrMsg is passed ByRef so that
''' error text can come back alongside the result.
''' </summary>
Public Interface IBaseApiHandler(Of T)

    ''' <summary>
    ''' This will get all the Entties with base documents
    ''' </summary>
    Function GetAll(service As MyobAdvancedRestService, ByRef errMsg As String) As IEnumerable(Of T)

    ''' <summary>
    ''' Gets specifc Entity with base documents
    ''' </summary>
    Function GetSpecific(service As MyobAdvancedRestService, classID As String, ByRef errMsg As String) As T

    ''' <summary>
    '''This will create the base Entity Type with the json passed
    ''' </summary>
    ''' <param name="json">Base Entity Type that has been COnverted from a Json Object</param>
    Function Create(service As MyobAdvancedRestService, json As T, ByRef errMsg As String) As HttpResponseMessage

    ''' <summary>
    ''' This will update the base Entity Type with the json passed
    ''' </summary>
    ''' <param name="json">Base Entity Type that has been COnverted from a Json Object</param>
    Function Update(service As MyobAdvancedRestService, json As T, ByRef errMsg As String) As HttpResponseMessage

    ''' <summary>
    ''' This will delete the base Entity Type with the json passed
    ''' </summary>
    ''' <param name="json">Base Entity Type that has been COnverted from a Json Object</param>
    Function Delete(service As MyobAdvancedRestService, json As T, ByRef errMsg As String) As HttpResponseMessage

End Interface
