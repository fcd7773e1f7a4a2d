/*
 * Fetches the attribute type models for one assessment type id through the service's REST client,
 * returning an empty list when the call fails.
 */
using System.Collections.Generic;
using System.Net.Http;
using DorleZa.FreshPlatformApiCommunication;

public class AttributeTypeHandler
{
    public ICollection<AssessmentTypeAttributeTypeModel> GetAttributeTypeData(WebApiCommunicationHelper service, int assessmentTypeId)
    {

        try
        {
            return service.RestClient.AssessmentTypeAttributeTypes_GetAssesmentTypeAttributeTypesByUserAsync(null, assessmentTypeId, false).Result.Content;
        }
        catch
        {
            // Callers get the same empty list for a failed call as for a type with no attributes.
            return new List<AssessmentTypeAttributeTypeModel>();
        }
    }
}
