/*
 * JSON body of three integer ids under camelCase keys, used to upsert an assessment action log
 * entry.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class UpsertAssessmentActionLogApiCommand 
    {
        /// <summary>
        /// Ints are always serialized, so an unset id goes out as 0. DisallowNull also makes a null
        /// in incoming JSON throw.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("assessmentActionLogId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentActionLogId { get; set; }

        [Newtonsoft.Json.JsonProperty("actionTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int ActionTypeId { get; set; }

        [Newtonsoft.Json.JsonProperty("assessmentId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentId { get; set; }
    
    }
}
