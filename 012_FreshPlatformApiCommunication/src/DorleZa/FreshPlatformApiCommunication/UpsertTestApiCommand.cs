/*
 * JSON body naming a test, its test type and its assessment by integer id, used for an upsert.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class UpsertTestApiCommand 
    {
        /// <summary>
        /// Every id is serialized, as 0 when unset. Under DisallowNull, a null for any of them in
        /// incoming JSON throws.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("testId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int TestId { get; set; }

        [Newtonsoft.Json.JsonProperty("testTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int TestTypeId { get; set; }

        [Newtonsoft.Json.JsonProperty("assessmentId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentId { get; set; }
    
    }
}
