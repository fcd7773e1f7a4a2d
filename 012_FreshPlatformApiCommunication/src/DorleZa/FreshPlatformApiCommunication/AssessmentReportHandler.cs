/*
 * Fetches an assessment report list for a query through the service's REST client, blocking on the
 * async call.
 */
using System;

namespace DorleZa.FreshPlatformApiCommunication
{
    public class AssessmentReportHandler
    {
        public AssessmentReportListModel GetAssessmentReportData(WebApiCommunicationHelper service, AssessmentReportModelQuery query)
        {

            try
            {
                return service.RestClient.AssessmentReport_GetAsync(query).Result;
            }
            catch (Exception)
            {
                // Unlike the list handlers, a failure here yields null, so callers must check for
                // it.
                return null;
            }
        }
    }
}
