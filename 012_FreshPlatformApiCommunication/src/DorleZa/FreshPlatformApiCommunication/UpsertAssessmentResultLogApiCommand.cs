/*
 * JSON body pairing an assessment id with a result set item id, used to upsert a result log.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class UpsertAssessmentResultLogApiCommand 
    {
        /// <summary>
        /// Both ids are always written, as 0 when unset.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("assessmentId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentId { get; set; }

        [Newtonsoft.Json.JsonProperty("resultSetItemId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int ResultSetItemId { get; set; }
    
    }
}
