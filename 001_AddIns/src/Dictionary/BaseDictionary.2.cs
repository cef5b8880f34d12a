/*
 * Keeps a table of default messages keyed by phrase id and passes each request, with its default
 * text and arguments, to the DictionaryManager held in DM. DM must be assigned before GetPhrase or
 * ForceCopy is called.
 */
using System;
using System.Collections.Generic;

namespace AddIns.Dictionary {
  //------------------------------------------------
  public abstract class BaseDictionary : ICloneable {
    public DictionaryManager DM { get; set; }
    Dictionary<int, string> Messages;
    public abstract string PhraseWindowID { get; }
    //------------------------------------------------
    public BaseDictionary() {
      Messages = new Dictionary<int, string>();
    }
    //------------------------------------------------
    public void MapMessage(int phraseId, string defaultMessage) {
      // Dictionary.Add throws on a duplicate id, so each phrase id can be mapped only once.
      Messages.Add(phraseId, defaultMessage);
    }
    //------------------------------------------------
    public string DefaultMessage(int phraseID) {
      string defaultMessage = "";
      // A miss yields a placeholder rather than null, e.g. unmapped id 42 gives "UNKNOWN PHRASE ID
      // 42".
      if (!Messages.TryGetValue(phraseID, out defaultMessage)) {
        defaultMessage = "UNKNOWN PHRASE ID " + phraseID.ToString();
      }

      return defaultMessage;
    }
    //------------------------------------------------
    public string GetPhrase(int id, params string[] args) {
      string defaultMsg = DefaultMessage(id);
      return DM.GetPhrase(id, defaultMsg, args);
    }
    //------------------------------------------------
    public void ForceCopy(int id, params string[] args) {
      string defaultMsg = DefaultMessage(id);
      DM.ForceCopy(id, defaultMsg, args);
    }
    //------------------------------------------------
    public object Clone() {
      // MemberwiseClone is shallow, so the clone shares the same Messages table and DM with the
      // original.
      return MemberwiseClone();
    }
    //------------------------------------------------
  }
}
