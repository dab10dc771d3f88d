/*
 * Turns a date string into text for a SQL statement: blank or whitespace-only input gives unquoted
 * NULL, and anything else gives a quoted yyyyMMdd date.
 */
using System;

// ReSharper disable once CheckNamespace
namespace Elvelix.DataServices
{
    public static class DataBaseDateTimeExtensions
    {
        public static object AsDataBaseDateTime(this string s)
        {
            object x;
            if (string.IsNullOrEmpty(s != null ? s.Trim() : null))
            {
                x = "NULL";
            }
            else
            {
                // Parse follows the current culture and throws FormatException on unparseable
                // text; the format below drops any time of day.
                DateTime dt = DateTime.Parse(s.Trim());
                string stagingDate = "'" + $"{dt:yyyyMMdd}" + "'";
                x = stagingDate;
            }
            return x;
        }
    }
}
