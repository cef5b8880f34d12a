/*
 * Null-tolerant conversions: null becomes an empty string, numeric checks try long and then
 * decimal, ArrayLists are joined with commas, and column names get a COMP_ prefix.
 */
using System.Collections;

namespace AddIns.Util
{
    public static class DataUtil
    {
        public static string DenullString(object value)
        {
            if (IsNotNull(value))
            {
                return value.ToString();
            }

            return string.Empty;
        }

        public static bool IsNumeric(object value)
        {
            var dataString = DataUtil.DenullString(value);
            long longValue = 0;
            // Whole numbers pass here; an empty string from a null value fails both parses and
            // returns false.
            if(long.TryParse(dataString, out longValue))
                return true;

            decimal decimalValue;
            decimalValue = 0;
            // decimal.TryParse covers fractional text such as "3.5", which long rejects.
            if(decimal.TryParse(dataString, out decimalValue))
                return true;
            return false;
        }

        public static string CreateInList<T>(ArrayList value)
        {
            if(IsNotNull(value))
            {
                // Items are joined through their ToString, e.g. {1, 2} gives "1,2"; a null list
                // gives an empty string.
                return string.Join(",", value.ToArray());
            }

            return string.Empty;
        }

        public static string GetCompColumn(string column)
        {
            return "COMP_" + column;
        }

        static bool IsNotNull(object value)
        {
            return value != null ? true : false;
        }
    }
}
