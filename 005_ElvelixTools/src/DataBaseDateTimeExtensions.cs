/*
 * Turns text into a DateTime for database use. Null, empty or blank text gives DBNull.Value, and
 * any other text goes through DateTime.Parse.
 */
using System;

namespace Elvelix.Tools
{
	public static class DataBaseDateTimeExtensions
	{
		public static object AsDataBaseDateTime(this string s)
		{
			var trimmedString = s;

			if(trimmedString != null)
				trimmedString = trimmedString.Trim();

			if(string.IsNullOrEmpty(trimmedString))
				return DBNull.Value;

			return DateTime.Parse(trimmedString);
		}
	}
}
