/*
 * Reply shape of the assessment report call, nested as assessments, then finding type groups, then
 * findings. The rest client's AssessmentReport_GetAsync reads it with Newtonsoft.Json.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class AssessmentReportListModel 
    {
        /// <summary>
        /// With NullValueHandling.Ignore, a JSON null or a missing list leaves this null rather
        /// than empty, so callers check for null before looping.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("assessments", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.ICollection<AssessmentReportModel> Assessments { get; set; }
    
    }

    public partial class AssessmentReportModel 
    {
        [Newtonsoft.Json.JsonProperty("findingTypeGroups", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.ICollection<AssessmentReportFindingTypeGroupModel> FindingTypeGroups { get; set; }
    
    }

    public partial class AssessmentReportFindingTypeGroupModel 
    {
        [Newtonsoft.Json.JsonProperty("findingTypeGroupDescription", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string FindingTypeGroupDescription { get; set; }

        /// <summary>
        /// DisallowNull makes a JSON null here throw during deserialization, while a missing key is
        /// accepted and leaves 0. Nothing in these classes sorts by it.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("findingTypeGroupSortOrder", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int FindingTypeGroupSortOrder { get; set; }

        /// <summary>
        /// Findings of this group; null when the key is absent.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("findings", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.ICollection<AssessmentReportFindingModel> Findings { get; set; }
    
    }

    /// <summary>
    /// The finding text comes as "esr", as in the receipt report that reads the same route.
    /// </summary>
    public partial class AssessmentReportFindingModel 
    {
        [Newtonsoft.Json.JsonProperty("findingTypeDescription", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string FindingTypeDescription { get; set; }

        /// <summary>
        /// Same rule as the group sort order: a null is rejected, and an absent key gives 0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("findingTypeSortOrder", Required = Newtonsoft.Json.Required.DisallowNull, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public int FindingTypeSortOrder { get; set; }

        /// <summary>
        /// Only the JSON key is fixed by the attribute, so the C# name can change freely while
        /// "esr" must stay.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("esr", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string Finding { get; set; }
    
    }
}
