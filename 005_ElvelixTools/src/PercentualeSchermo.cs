/*
 * Always returns the fixed value 0.7; nothing is measured or read from settings.
 */
using System;

namespace Elvelix.Tools
{
    public static class PercentualeSchermo
    {
        public static Double GetPercentualeSchermo()
        {
            return 0.7;
        }
    }
}
