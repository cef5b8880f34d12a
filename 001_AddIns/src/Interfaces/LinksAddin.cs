/*
 * ISettings holds the connection settings, can save them, and keeps remembered settings per
 * website. IUSIDictionary turns a phrase, an integer id or a SharedPhrase into text, and takes new
 * or updated phrases from a DataTable.
 */
using AddIns.Constants;
using AddIns.DTO;
using AddIns.ServerAccess;
using System.Collections.Generic;
using System.Data;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Interfaces
{
    public interface ISettings
    {
        bool EnableLogging { get; set; }
        string Website { get; set; }
        string UserID { get; set; }
        string Password { get; set; }
        AuthenticationType AuthType { get; set; }
        Dictionary<AdditionalValueKeys, string> AdditionalValues { get; }
        List<RememberSettings> RememberSettings { get; }
        bool IsLoaded { get; }
        void Save();
        RememberSettings ToRememberSettings();
        RememberSettings GetSettings(string website);
        string GetValue(AdditionalValueKeys value);
    }

    public interface IUSIDictionary
    {
        string PhraseWindowID { get; }
        string LookUp(IPhrase phrase);
        string LookUp(int phraseId);
        /// <summary>
        /// The type is written as Dictionary.SharedPhrase because this file does not import the
        /// AddIns.Dictionary namespace.
        /// </summary>
        string LookUp(Dictionary.SharedPhrase phraseId);
        void AddOrUpdatePhrases(DataTable phrases);
    }
}
