/*
 * JSON body of a finding id, its finding type id and the assessment id, used to upsert a finding.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class UpsertFindingApiCommand 
    {
        /// <summary>
        /// An int can't be null, so every id is written, and an unset one is sent as 0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("findingId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int FindingId { get; set; }

        [Newtonsoft.Json.JsonProperty("findingTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int FindingTypeId { get; set; }

        [Newtonsoft.Json.JsonProperty("assessmentId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentId { get; set; }
    
    }
}
