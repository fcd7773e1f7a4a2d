/*
 * Request body that AssessmentReport_GetAsync serializes and POSTs to the report route.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class AssessmentReportModelQuery 
    {
        /// <summary>
        /// An int is never null, so this key is always written, as 0 when unset.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("assessmentTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AssessmentTypeId { get; set; }

        /// <summary>
        /// NullValueHandling.Ignore drops a null facility code or a null attribute list from the
        /// JSON instead of sending null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("facilityCode", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string FacilityCode { get; set; }

        [Newtonsoft.Json.JsonProperty("attributes", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.ICollection<AssessmentReportAttributeQuery> Attributes { get; set; }
    
    }

    public partial class AssessmentReportAttributeQuery 
    {
        [Newtonsoft.Json.JsonProperty("attributeTypeId", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int AttributeTypeId { get; set; }

        /// <summary>
        /// Sent as text whatever the attribute type; a null value is left out of its object.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributeValue", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string AttributeValue { get; set; }
    
    }
}
