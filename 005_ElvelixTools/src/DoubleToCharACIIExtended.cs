/*
 * Maps a number, rounded to a byte by Convert.ToByte, to its character in Encoding.Default.
 */
using System;
using System.Text;

namespace Elvelix.Tools
{
	public static class DoubleToCharACIIExtended
	{
		public static String Get(Double value)
		{
			Encoding r = Encoding.Default;
			Encoding unicode = r;
			byte[] unicodeBytes = new Byte[]{Convert.ToByte(value)};

			String ret = unicode.GetString(unicodeBytes);

            return ret;
		}
	}
}
