/*
 * Shared paths, date constants and ribbon phrase ids for the add-ins. NullDate (1900-01-01) sits
 * within OfficeIntergrations.Search's rule that drops dates with a year of 1900 or earlier, so
 * passing it leaves a date criterion out. GARSAZAConstants points at the same value, and PhraseLU
 * maps ribbon texts to ExcelDictionary ids.
 */
using System;
using System.IO;

namespace AddIns.Constants
{
    public static class Files
    {
        /// <summary>
        /// The user's roaming ApplicationData folder plus Bratelin\Office, worked out once when the
        /// class is first used.
        /// </summary>
        public static readonly string USIRoamingAppDataPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Bratelin", "Office");
    }

    public static class USIConstants
    {
        public static readonly DateTime NullDate = new DateTime(1900, 1, 1);
        public const string DateFormat = "MM/dd/yy";
        /// <summary>
        /// hh is a 12-hour clock, so the tt designator is needed to tell morning from afternoon.
        /// </summary>
        public const string TimeFormat = "hh:mm tt";

        /// <summary>Phrase ids (ExcelDictionary) of the Excel add-in's ribbon texts.</summary>
        public static class PhraseLU
        {
            public const int STR_Bratelin = Dictionary.ExcelDictionary.DortaRio;
            public const int STR_BratelinData = Dictionary.ExcelDictionary.DocumentInformation;
            public const int STR_Check_In_To_Bratelin = Dictionary.ExcelDictionary.BtnSaveCheckIn;
            public const int STR_Save_To_Bratelin = Dictionary.ExcelDictionary.BtnSaveToBratelin;
            public const int STR_Save_Tooltip = Dictionary.ExcelDictionary.SaveYourChangesToYourBratelinApplication;
            public const int STR_Settings = Dictionary.ExcelDictionary.Settings;
            public const int STR_Settings_Tooltip = Dictionary.ExcelDictionary.BratelinConnectionSettings;
        }
    }

    public static class GARSAZAConstants
    {
        /// <summary>
        /// Reuses USIConstants.NullDate so checks against either name agree.
        /// </summary>
        public static readonly DateTime NullDate = USIConstants.NullDate;
    }
}
