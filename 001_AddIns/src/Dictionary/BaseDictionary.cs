/*
 * Resolves phrase ids to display text for the add-ins. MapMessage registers ids with their default
 * text, and AddOrUpdatePhrases puts new Phrase objects built from a server table in their place.
 * LookUp then returns the phrase text, falls back to the default text when the phrase text is
 * empty, and replaces the add-in placeholder with the current add-in description. Shared phrases
 * are first turned into a numeric id by a table keyed on PhraseWindowID, which derived classes
 * override, and a combination with no mapping comes back as the enum name.
 */
using AddIns.DTO;
using AddIns.Interfaces;
using System.Collections.Generic;
using System.Data;

namespace AddIns.Dictionary
{
    /// <summary>
    /// Translates the phrase id into the any phrase
    /// </summary>

    public abstract class BaseDictionary : IUSIDictionary
    {
        /// <summary>
        /// Divides the table keys down to phrase ids with integer division: key 160000000000005
        /// gives id 160. Because long.MaxValue divided by 10^12 is about 9.2 million, the cast to
        /// int cannot overflow.
        /// </summary>
        private const long logMultiplier = 1000000000000;
        // PhraseIdentifier mapped to the phrase class
        private Dictionary<int, IPhrase> PhraseDictionary = new Dictionary<int, IPhrase>();

        /// <summary>
        /// Rows whose Key text does not parse as a long are skipped. The indexer assignment
        /// overwrites an existing id, so among several keys that share the same leading digits, the
        /// last row wins. A DBNull Text value throws InvalidCastException at the string cast.
        /// </summary>
        public virtual void AddOrUpdatePhrases(DataTable phrases)
        {
            for (int i = 0; i < phrases.Rows.Count; i++)
            {
                if (long.TryParse(phrases.Rows[i]["Key"].ToString(), out long key))
                {
                    var id = (int)(key / logMultiplier);
                    PhraseDictionary[id] = new Phrase(id, (string)phrases.Rows[i]["Text"]);
                }
            }
        }

        /// <summary>
        /// The empty default selects the "" cases in GetSharedPhraseId; a derived class returns its
        /// window id here to pick that window's phrase numbers.
        /// </summary>
        public virtual string PhraseWindowID => string.Empty;

        /// <summary>
        /// The dictionary indexer throws KeyNotFoundException for an id that was never mapped or
        /// loaded.
        /// </summary>
        public string LookUp(int phraseId)
        {
            return LookUp(PhraseDictionary[phraseId]);
        }

        /// <summary>
        /// The default text is used only when Phrase is exactly the empty string; a null Phrase is
        /// not equal to string.Empty, so it takes the else branch.
        /// </summary>
        public string LookUp(IPhrase phrase)
        {
            string phraseToLookup;

            if (phrase.Phrase == string.Empty)
            {
                // The NEWLINE marker is expanded only in default text; text set through Phrase
                // keeps it as written.
                phraseToLookup = phrase.DefaultPhrase; phraseToLookup = phraseToLookup.Replace("{NEWLINE}", System.Environment.NewLine);
            }
            else
            {
                phraseToLookup = phrase.Phrase;
            }

            // This replacement runs on both branches, so default text and loaded text both show
            // the current add-in description.
            return phraseToLookup.Replace(SharedPhrases.AddinPlaceholder, AddInManager.AddinDescription);
        }

        /// <summary>
        /// A -1 from the id table returns the enum name as text: SaveSuccessful with window OK8723
        /// has no mapping, so it returns "SaveSuccessful". A mapped id that is missing from the
        /// dictionary still throws in LookUp(int).
        /// </summary>
        public string LookUp(SharedPhrase phraseId)
        {
            int temp = GetSharedPhraseId(phraseId);
            if (temp == -1) return $"{phraseId}";
            return LookUp(temp);
        }

        /// <summary>
        /// MapMessage; adds the phrase as an IPhrase to the dictionary
        /// </summary>

        public void MapMessage(int phraseId, string defaultPhrase)
        {
            // Dictionary.Add throws ArgumentException when phraseId is already present, either
            // from an earlier MapMessage or from AddOrUpdatePhrases. Each id can be mapped only
            // once, and the mapping has to come before any table update that loads the same id.
            Phrase p = new Phrase(phraseId, defaultPhrase);

            PhraseDictionary.Add(phraseId, p);
        }

        /// <summary>
        /// Uses a two-level switch, first on the shared phrase and then on PhraseWindowID. The ""
        /// case serves the base class default. Any window or phrase that is not listed leaves its
        /// inner switch through break and reaches the -1 at the end. For example, Cancel gives 123
        /// for XL9038 but 183 for OK8723.
        /// </summary>
        private int GetSharedPhraseId(SharedPhrase phraseId)
        {
            switch (phraseId)
            {
                // AddIn and AddinDescription below return the same ids for every window listed.
                case SharedPhrase.AddIn:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 160;
                        case "XL9038":
                            return 160;
                        case "OK8723":
                            return 390;
                        case "":
                            return 160;
                    }
                    break;

                // Only XL9038, WD9020 and the empty default have an id for this phrase; OK8723
                // gets -1.
                case SharedPhrase.BtnDiscardChanges:
                    switch (PhraseWindowID)
                    {
                        case "XL9038":
                            return 157;
                        case "":
                            return 157;
                        case "WD9020":
                            return 157;
                    }
                    break;

                case SharedPhrase.BtnSaveToBratelin:
                    switch (PhraseWindowID)
                    {
                        case "XL9038":
                            return 155;
                        case "":
                            return 155;
                        case "WD9020":
                            return 155;
                    }
                    break;

                case SharedPhrase.Cancel:
                    switch (PhraseWindowID)
                    {
                        case "XL9038":
                            return 123;
                        case "":
                            return 123;
                        case "OK8723":
                            return 183;
                        case "WD9020":
                            return 123;
                    }
                    break;

                // WD9020 maps to its own id here, while XL9038 shares its id with the empty
                // default.
                case SharedPhrase.ConnectionSettingsInvalidTitle:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 216;
                        case "XL9038":
                            return 196;
                        case "OK8723":
                            return 410;
                        case "":
                            return 196;
                    }
                    break;

                case SharedPhrase.HowWouldContinue:
                    switch (PhraseWindowID)
                    {
                        case "XL9038":
                            return 153;
                        case "":
                            return 153;
                        case "WD9020":
                            return 153;
                    }
                    break;

                case SharedPhrase.IsCheckedOut:
                    switch (PhraseWindowID)
                    {
                        case "XL9038":
                            return 151;
                        case "":
                            return 151;
                        case "WD9020":
                            return 151;
                    }
                    break;

                case SharedPhrase.PleaseEnsureThatThe:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 141;
                        case "XL9038":
                            return 141;
                        case "OK8723":
                            return 318;
                        case "":
                            return 141;
                    }
                    break;

                case SharedPhrase.SuccessfulConnection:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 110;
                        case "XL9038":
                            return 110;
                        case "OK8723":
                            return 142;
                        case "":
                            return 110;
                    }
                    break;
                case SharedPhrase.UserIdAndPassword:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 143;
                        case "XL9038":
                            return 143;
                        case "OK8723":
                            return 320;
                        case "":
                            return 143;
                    }
                    break;

                case SharedPhrase.AddinDescription:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 160;
                        case "XL9038":
                            return 160;
                        case "OK8723":
                            return 390;
                        case "":
                            return 160;
                    }
                    break;

                // From here to the end of the table, OK8723 has no case, so these phrases come
                // back as enum names in that window.
                case SharedPhrase.SaveSuccessful:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 149;
                        case "XL9038":
                            return 149;
                        case "":
                            return 149;
                    }
                    break;

                case SharedPhrase.FileAlreadyCheckedIn:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 159;
                        case "XL9038":
                            return 159;
                        case "":
                            return 159;
                    }
                    break;

                // In this case and the next, WD9020 and XL9038 map to different ids, so the window
                // id changes the text.
                case SharedPhrase.CouldNotProcessDocument:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 202;
                        case "XL9038":
                            return 183;
                        case "":
                            return 183;
                    }
                    break;

                case SharedPhrase.DocumentStatusCouldNotBeDetermined:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 203;
                        case "XL9038":
                            return 184;
                        case "":
                            return 184;
                    }
                    break;

                case SharedPhrase.SaveAndCheckin:
                    switch (PhraseWindowID)
                    {
                        case "WD9020":
                            return 154;
                        case "XL9038":
                            return 154;
                        case "":
                            return 154;
                    }
                    break;
            }
            // -1 is the not-found signal that LookUp(SharedPhrase) turns into the enum name.
            return -1;
        }
    }
}
