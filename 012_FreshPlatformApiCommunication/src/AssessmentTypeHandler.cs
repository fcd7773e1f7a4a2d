/*
 * Fetches assessment type models through the service's REST client, blocking on the async call,
 * and returns an empty list whenever it fails.
 */
using System.Collections.Generic;
using DorleZa.FreshPlatformApiCommunication;

public class AssessmentTypeHandler
{
    public ICollection<AssessmentTypeDetailedModel> GetAssessmentTypeData(WebApiCommunicationHelper service)
    {


        try
        {
            // Any exception, including a null service or client, lands in the catch below.
            return service.RestClient.AssessmentTypes_GetAssessmentTypeByUserAsync(null, false).Result.Content;
        }
        catch
        {
            return new List<AssessmentTypeDetailedModel>();
        }
    }
}
