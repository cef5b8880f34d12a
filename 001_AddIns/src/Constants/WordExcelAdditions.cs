// Members the Word and Excel add-ins (003_QuavaVik, 004_DortaRio) call on AddIns that 001 lacked, written from their callers.
using System;

namespace AddIns
{
    public static class WordExcelExtensions
    {
        /// <summary>String.Contains with a comparison, which .NET Framework 4.8 lacks (SelectTemplateWildcards filters the wildcards with it).</summary>
        public static bool Contains(this string value, string text, StringComparison comparison) { return value.IndexOf(text, comparison) >= 0; }
    }
}
