/*
 * Keeps remembered sign-in settings for JSON storage under the short property names 1 to 4. Null
 * and default values are left out when written, and missing values are filled with defaults when
 * read. The password has a private getter, so the code outside this class can read it only through
 * GetPasswordOrToken.
 */
using AddIns.Interfaces;
using Newtonsoft.Json;

namespace AddIns.DTO
{
    public class RememberSettings
    {
        [JsonProperty("2", NullValueHandling = NullValueHandling.Ignore, DefaultValueHandling = DefaultValueHandling.IgnoreAndPopulate)]
        public string UserID;

        [JsonProperty("1", NullValueHandling = NullValueHandling.Ignore, DefaultValueHandling = DefaultValueHandling.IgnoreAndPopulate)]
        public string Password
        {
            private get;
            set;
        }

        [JsonProperty("3", NullValueHandling = NullValueHandling.Ignore, DefaultValueHandling = DefaultValueHandling.IgnoreAndPopulate)]
        public string Website;

        [JsonProperty("4", NullValueHandling = NullValueHandling.Ignore, DefaultValueHandling = DefaultValueHandling.IgnoreAndPopulate)]
        public AuthenticationType AuthType;

        /// <summary>
        /// For the Bratelin auth type the stored value is passed through Decrypt first; for any
        /// other type it is returned exactly as stored.
        /// </summary>
        public string GetPasswordOrToken(AuthenticationType authType)
        {
            if (authType == AuthenticationType.Bratelin)
                return Password.Decrypt("");
            else
                return Password;
        }

        /// <summary>
        /// Returns Website, which is null when it was never set.
        /// </summary>
        public override string ToString()
        {
            return Website;
        }
    }
}
