using System;
using System.Collections.Generic;

namespace Elvelix.Tools
{
    public static class MappaCaratteri
    {
        private static List<String> mappaCaratteri;

        /// <summary>
        /// Built once on the first call and not locked, so two threads calling it for the first
        /// time can both build the list.
        /// </summary>
        public static List<String> Get()
        {
            if (mappaCaratteri == null)
            {
                // Each loop counts to 25, so the letters run from A to Y. The third level extends
                // the 650 codes after the single letters: 25 + 625 + 16250 codes in total.
                mappaCaratteri = new List<string>();

                //primo livello
                for (int i = 0; i < 25; i++)
                    mappaCaratteri.Add(DoubleToCharACIIExtended.Get(i + 65));

                //secondo livello
                for (int i = 0; i < 25; i++)
                    for (int ii = 0; ii < 25; ii++)
                        mappaCaratteri.Add(mappaCaratteri[i] + DoubleToCharACIIExtended.Get(ii + 65));

                //terzo livello
                for (int i = 0; i < 650; i++)
                    for (int ii = 0; ii < 25; ii++)
                        mappaCaratteri.Add(mappaCaratteri[i + 25] + DoubleToCharACIIExtended.Get(ii + 65)); 
            }

            return mappaCaratteri;
        }

    }
}
