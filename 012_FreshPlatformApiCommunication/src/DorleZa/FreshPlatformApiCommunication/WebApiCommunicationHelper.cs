/*
 * Holds one HttpClient bound to the platform's base address and exposes typed calls. Each call
 * builds a relative route, sends a GET or a POST with a JSON body, checks the status and
 * deserializes the JSON reply with Newtonsoft.Json. The helper only builds the client from the URL
 * it is given and hands it out.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace DorleZa.FreshPlatformApiCommunication
{
    /// <summary>
    /// Connects to the quality platform at apiUrl; the handlers make their calls through RestClient.
    /// </summary>
    public class WebApiCommunicationHelper
    {
        public WebApiCommunicationHelper(string apiUrl)
        {
            RestClient = new FreshPlatformRestClient(apiUrl);
        }

        public FreshPlatformRestClient RestClient { get; }
    }

    /// <summary>
    /// HTTP calls of the quality platform, relative to its base address as the assessment report route
    /// "Quality/AssessmentReport" is. A failure status throws, and the handlers catch it.
    /// </summary>
    public class FreshPlatformRestClient
    {
        private readonly HttpClient _httpClient;

        public FreshPlatformRestClient(string baseUrl)
        {
            // Relative routes resolve against BaseAddress by URI rules: the base needs a trailing
            // slash, or its last path segment is replaced by the route.
            _httpClient = new HttpClient { BaseAddress = new Uri(baseUrl) };
            _httpClient.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
        }

        public Task<ApiResponse<AssessmentTypeDetailedModel>> AssessmentTypes_GetAssessmentTypeByUserAsync(string appUserId, bool includeDeleted)
        {
            return GetAsync<ApiResponse<AssessmentTypeDetailedModel>>("Quality/AssessmentTypes/GetAssessmentTypeByUser" + UserQuery(appUserId, includeDeleted));
        }

        public Task<ApiResponse<AssessmentTypeAttributeTypeModel>> AssessmentTypeAttributeTypes_GetAssesmentTypeAttributeTypesByUserAsync(string appUserId, int assessmentTypeId, bool includeDeleted)
        {
            // Appending with & is valid because UserQuery always opens the query string with
            // ?includeDeleted.
            return GetAsync<ApiResponse<AssessmentTypeAttributeTypeModel>>("Quality/AssessmentTypeAttributeTypes/GetAssesmentTypeAttributeTypesByUser" + UserQuery(appUserId, includeDeleted) + "&assessmentTypeId=" + assessmentTypeId);
        }

        public async Task<AssessmentReportListModel> AssessmentReport_GetAsync(AssessmentReportModelQuery query)
        {
            // The query is serialized with its attribute rules, so null members are omitted from
            // the body.
            var content = new StringContent(JsonConvert.SerializeObject(query), Encoding.UTF8, "application/json");
            var response = await _httpClient.PostAsync("Quality/AssessmentReport", content).ConfigureAwait(false);
            return await ReadAsync<AssessmentReportListModel>(response).ConfigureAwait(false);
        }

        private static string UserQuery(string appUserId, bool includeDeleted)
        {
            // For appUserId "a b" and includeDeleted true, this gives
            // ?includeDeleted=true&appUserId=a%20b. A null user drops the second parameter.
            return "?includeDeleted=" + (includeDeleted ? "true" : "false") + (appUserId == null ? "" : "&appUserId=" + Uri.EscapeDataString(appUserId));
        }

        private async Task<T> GetAsync<T>(string url)
        {
            var response = await _httpClient.GetAsync(url).ConfigureAwait(false);
            return await ReadAsync<T>(response).ConfigureAwait(false);
        }

        private static async Task<T> ReadAsync<T>(HttpResponseMessage response)
        {
            // A non-success status throws HttpRequestException before the body is read.
            response.EnsureSuccessStatusCode();
            return JsonConvert.DeserializeObject<T>(await response.Content.ReadAsStringAsync().ConfigureAwait(false));
        }
    }
}
