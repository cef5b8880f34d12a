/*
 * Numbered ids for phrases shared across the add-ins. Values are explicit from 1 to 21, and
 * IUSIDictionary.LookUp resolves them to text.
 */
namespace AddIns.Dictionary
{
    public enum SharedPhrase
    {
        /// <summary>
        /// No member is 0, so default(SharedPhrase) names no phrase.
        /// </summary>
        SuccessfulConnection = 1,
        AddIn = 2,
        BtnDiscardChanges = 3,
        IsCheckedOut = 4,
        HowWouldContinue = 5,
        BtnSaveToBratelin = 6,
        Cancel = 7,
        ConnectionSettingsNotFoundMessage = 8,
        ConnectionSettingsNotFoundTitle = 9,
        PleaseEnsureThatThe = 10,
        UserIdAndPassword = 11,
        AreCorrectAndTryAgain = 12,
        ConnectionSettingsInvalidTitle = 13,
        BratelinWebsiteNotCorrect = 14,
        BratelinWebsiteNotDefined = 15,
        AddinDescription  = 16,
        SaveSuccessful  = 17,
        FileAlreadyCheckedIn  = 18,
        CouldNotProcessDocument  = 19,
        DocumentStatusCouldNotBeDetermined  = 20,
        SaveAndCheckin = 21
    }
}
