/*
 * Price and quantity helpers: cascading percentage discounts, and splitting a quantity into full
 * boxes and leftover pieces.
 */
using System;

namespace Elvelix.Tools
{
    public static class Funzione
    {
        /// <summary>
        /// Each discount applies to the price left by the one before. For example, 100 with
        /// discounts of 10 and 20 gives 90 and then 72, not 70. A discount of zero leaves the price
        /// unchanged.
        /// </summary>
        public static decimal ApplicaSconto(decimal prezzoDaScontare, decimal sconto1, decimal sconto2, decimal sconto3, decimal sconto4, decimal sconto5)
        {
            decimal prezzoScontato = prezzoDaScontare;

            prezzoScontato = prezzoScontato - (prezzoScontato * sconto1) / 100;
            prezzoScontato = prezzoScontato - (prezzoScontato * sconto2) / 100;
            prezzoScontato = prezzoScontato - (prezzoScontato * sconto3) / 100;
            prezzoScontato = prezzoScontato - (prezzoScontato * sconto4) / 100;
            prezzoScontato = prezzoScontato - (prezzoScontato * sconto5) / 100;

            return prezzoScontato;
        }

        /// <summary>
        /// Example: 23 pieces at 10 per box gives 2 from CalcolaColli, and this method returns 23 -
        /// 20 = 3.
        /// </summary>
        public static Double CalcolaPezzi(Double quantitaTotale, Double pezziXCollo)
        {
            return quantitaTotale - (Math.Floor(quantitaTotale / pezziXCollo) * pezziXCollo); ;
        }

        public static Double CalcolaColli(Double quantitaTotale, Double pezziXCollo)
        {
            return Math.Floor(quantitaTotale / pezziXCollo);
        }
    }
}
