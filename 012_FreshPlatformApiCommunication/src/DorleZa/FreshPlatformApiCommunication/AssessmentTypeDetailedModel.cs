/*
 * One assessment type, as returned in the content list of the assessment types call.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class AssessmentTypeDetailedModel 
    {
        /// <summary>
        /// Rejected when null in the reply; an absent key means 0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("assessmentTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentTypeId { get; set; }

        [Newtonsoft.Json.JsonProperty("description", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string Description { get; set; }
    
    }
}
