/*
 * Keeps one add-in type's connection settings in a JSON file, loading them in the constructor when
 * the file exists and writing them back in Save. Save first refreshes the remembered entry for the
 * current website. Json.NET handles the public properties, but the password goes through the
 * private StoredPassword property, which encrypts it on write and decrypts it on read.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using AddIns.Constants;
using AddIns.DTO;
using AddIns.Interfaces;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;
using Newtonsoft.Json;

namespace AddIns
{
    /// <summary>The add-in's connection settings, kept per add-in type as JSON under Constants.Files.USIRoamingAppDataPath (the password encrypted).</summary>
    public class Settings : ISettings
    {
        [JsonIgnore] public string FileName { get; private set; }
        public bool EnableLogging { get; set; }
        public string Website { get; set; } = string.Empty;
        public string UserID { get; set; } = string.Empty;
        [JsonIgnore] public string Password { get; set; } = string.Empty;
        /// <summary>
        /// Serialized under the name Password in place of the ignored Password property. Loading
        /// calls this setter, so Password holds the decrypted text afterwards.
        /// </summary>
        [JsonProperty("Password")] string StoredPassword { get { return Password.Encrypt(""); } set { Password = value.Decrypt(""); } }
        public AuthenticationType AuthType { get; set; } = AuthenticationType.Bratelin;
        public Dictionary<AdditionalValueKeys, string> AdditionalValues { get; private set; } = new Dictionary<AdditionalValueKeys, string>();
        public List<RememberSettings> RememberSettings { get; private set; } = new List<RememberSettings>();
        [JsonIgnore] public bool IsLoaded { get; private set; }

        public Settings(AddInType addInType)
        {
            // One file per add-in type, named by the enum's numeric value: a value of 2 gives
            // Settings2.json.
            FileName = Path.Combine(Files.USIRoamingAppDataPath, "Settings" + (int)addInType + ".json");
            if (File.Exists(FileName))
            {
                // Fills this instance in place, so any property absent from the file keeps the
                // default set above. IsLoaded stays false when there is no file.
                JsonConvert.PopulateObject(File.ReadAllText(FileName), this);
                IsLoaded = true;
            }
        }

        public void Save()
        {
            var remembered = ToRememberSettings();
            RememberSettings.RemoveAll(r => string.Equals(r.Website, Website, StringComparison.OrdinalIgnoreCase));
            RememberSettings.Add(remembered);
            // The folder may not exist before the first save; creating a folder that already
            // exists does nothing.
            Directory.CreateDirectory(Files.USIRoamingAppDataPath);
            File.WriteAllText(FileName, JsonConvert.SerializeObject(this, Formatting.Indented));
            IsLoaded = true;
        }

        public RememberSettings ToRememberSettings()
        {
            // The password is encrypted only for the Bratelin authentication type; for any other
            // type it is copied as entered.
            return new RememberSettings { Website = Website, UserID = UserID, AuthType = AuthType, Password = AuthType == AuthenticationType.Bratelin ? Password.Encrypt("") : Password };
        }

        public RememberSettings GetSettings(string website)
        {
            return RememberSettings.FirstOrDefault(r => string.Equals(r.Website, website, StringComparison.OrdinalIgnoreCase));
        }

        public string GetValue(AdditionalValueKeys value)
        {
            string result;
            return AdditionalValues.TryGetValue(value, out result) ? result : string.Empty;
        }
    }
}
