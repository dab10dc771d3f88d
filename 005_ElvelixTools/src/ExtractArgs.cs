/*
 * Parses command-line arguments of the form "/xx:value" into an ArgsType. The arguments are read
 * in order, so a switch given twice keeps its last value. The four-character prefix is matched
 * without regard to case, the value keeps its original text, and unknown prefixes are skipped. The
 * "/pp:" switch reads further arguments from a file and parses them through this same method.
 */
using System;
using System.IO;

namespace Elvelix.Tools
{
    public static class ExtractArgs
    {
        public static ArgsType Estrai(string[] args)
        {
            ArgsType arg = new ArgsType();

            foreach (String s in args)
            {
                String val = string.Empty;

                // Only arguments longer than the four-character prefix are examined. A bare "/az:"
                // leaves val empty, falls to the default case and sets nothing, so this route
                // cannot set a property to an empty string.
                if (s.Length > 4)
                    val = s.Substring(0, 4);

                // Example: "/AZ:01" gives val "/AZ:", which is lowered to "/az:", so Azienda
                // becomes "01". The text after the prefix is neither lowered nor trimmed.
                switch (val.ToLowerInvariant())
                {
                    case "/az:":
                        arg.Azienda = s.Remove(0, 4);
                        break;
                    case "/ra:":
                        arg.RagioneSocialeAzienda = s.Remove(0, 4);
                        break;
                    case "/rp:":
                        arg.NomeReport = s.Remove(0, 4);
                        break;
                    case "/lr:":
                        arg.LayoutReport = s.Remove(0, 4);
                        break;
                    case "/pn:":
                        arg.PrinterName = s.Remove(0, 4);
                        break;
                    case "/nc:":
                        // int.Parse has no fallback here, so "/nc:two" throws a FormatException
                        // out of Estrai and no ArgsType is returned.
                        arg.NumeroCopie = int.Parse(s.Remove(0, 4));
                        break;
                    case "/op:":
                        arg.IDOperatore = int.Parse(s.Remove(0, 4));
                        break;
                    case "/pr:":
                        arg.Programma = s.Remove(0, 4);
                        break;
                    case "/id:":
                        arg.IDDocumento = s.Remove(0, 4);
                        break;
                    case "/td:":
                        arg.TipoDocumento = s.Remove(0, 4);
                        break;
                    case "/cf:":
                        arg.CodiceFornitore = s.Remove(0, 4);
                        break;
                    case "/cc:":
                        arg.CodiceCliente = s.Remove(0, 4);
                        break;
                    case "/di:":
                        arg.DataInizio = s.Remove(0, 4);
                        break;
                    case "/df:":
                        arg.DataFine = s.Remove(0, 4);
                        break;
                    case "/d1:":
                        arg.DataInizioPrecedente = s.Remove(0, 4);
                        break;
                    case "/d2:":
                        arg.DataFinePrecedente = s.Remove(0, 4);
                        break;
                    case "/pi:":
                        // Double quotes are removed wherever they appear in the value, but only
                        // for the four path and file switches; every other value keeps its quotes.
                        arg.PathFileInput = s.Remove(0, 4).Replace("\"", "");
                        break;
                    case "/fi:":
                        arg.FileInput = s.Remove(0, 4).Replace("\"", "");
                        break;
                    case "/po:":
                        arg.PathFileOutput = s.Remove(0, 4).Replace("\"", "");
                        break;
                    case "/fo:":
                        arg.FileOutput = s.Remove(0, 4).Replace("\"", "");
                        break;
                    case "/us:":
                        arg.User = s.Remove(0, 4);
                        break;
                    case "/pp:":
                        {
                            string f = s.Remove(0, 4);
                            // The file text is split on '|' with no trimming, so "/az:01|/nc:2"
                            // yields two arguments. A line break at the end of the file stays
                            // inside the last value. File.ReadAllText throws if the file cannot be
                            // read.
                            string[] arguments = File.ReadAllText(f).Split('|');
                            // The result replaces arg outright. Switches parsed before "/pp:" are
                            // lost, while switches that come after it in args are applied on top
                            // of the file's values.
                            arg = ExtractArgs.Estrai(arguments);
                        }
                        break;
                    case "/om:":
                        arg.Omaggio = s.Remove(0, 4);
                        break;
                    case "/tv:":
                        arg.TipoVendita = s.Remove(0, 4);
                        break;
                    case "/ti:":
                        arg.TipoImportazione = s.Remove(0, 4);
                        break;
                    case "/te:":
                        arg.TipoEsportazione = s.Remove(0, 4);
                        break;
                    case "/ca:":
                        arg.CodiceAgente = s.Remove(0, 4);
                        break;
                    case "/rm:":
                        arg.RiferimentoMittente = s.Remove(0, 4);
                        break;
                    case "/cm:":
                        arg.CodiceMittente = s.Remove(0, 4);
                        break;
                    case "/mg:":
                        arg.CodiceMagazzino = s.Remove(0, 4);
                        break;
                    case "/cp:":
                        arg.CodicePagamento = s.Remove(0, 4);
                        break;
                    case "/cs:":
                        arg.CodiceSpedizione = s.Remove(0, 4);
                        break;
                    case "/ts:":
                        arg.TestSpedizione = s.Remove(0, 4);
                        break;
                    case "/cl:":
                        arg.CodiceLinea = s.Remove(0, 4);
                        break;
                    case "/pv:":
                        arg.PuntoVendita = s.Remove(0, 4);
                        break;
                    case "/ty:":
                        arg.Type = s.Remove(0, 4);
                        break;
                    case "/in:":
                        arg.Install = s.Remove(0, 4);
                        break;
                    default:
                        break;
                }
            }

            // If args is empty, this is a fresh ArgsType that holds only default values.
            return arg;
        }
    }
}
