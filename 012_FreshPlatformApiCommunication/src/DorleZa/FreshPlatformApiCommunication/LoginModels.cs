/*
 * Body and reply shapes for a login exchange with the platform.
 */
namespace DorleZa.FreshPlatformApiCommunication
{
    using System = global::System;

    public partial class LoginRequest 
    {
        /// <summary>
        /// The lower-case C# names match the JSON keys, and a null username or password is omitted
        /// rather than sent as null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("username", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string username { get; set; }

        [Newtonsoft.Json.JsonProperty("password", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string password { get; set; }
    
    }

    public partial class LoginResponse 
    {
        /// <summary>
        /// Null when the reply has no token.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("token", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public string Token { get; set; }
    
    }
}
