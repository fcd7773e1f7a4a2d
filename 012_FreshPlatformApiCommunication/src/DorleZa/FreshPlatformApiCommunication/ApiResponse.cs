namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    /// <summary>
    /// List replies carry their items in "content".
    /// </summary>
    public partial class ApiResponse<T> 
    {
        [Newtonsoft.Json.JsonProperty("content", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.ICollection<T> Content { get; set; }
    
    }
}
