using AddIns.Constants;
using AddIns.Interfaces;
using System.Collections.Generic;

namespace AddIns.Dictionary
{
    public class Phrase : IPhrase
    {
        string phrase;
        string defaultPhrase;
        int phraseId; // backing field for the read-only PhraseId property (see below)

        public string DefaultPhrase
        {
            get
            {
                return defaultPhrase;
            }
        }

        public int PhraseId
        {
            get
            {
                return phraseId;
            }
        }

        string IPhrase.Phrase
        {
            get
            {
                // if the phrase has't been set, return the defaultPhrase
                if (phrase == string.Empty)
                {
                    return defaultPhrase;
                }
                else
                {
                    return phrase;
                }
            }
            set
            {
                phrase = value;
            }
        }


        public Phrase(int phraseId, string defaultPhrase)
        {
            // phraseId is the unique lookup key for the phrase in the dictionary
            this.phraseId = phraseId;
            this.defaultPhrase = defaultPhrase;
            phrase = string.Empty;
        }
    }
}
