using Barcodes.Barcode;

namespace Barcodes.Engine
{
    /// <summary>
    /// The twelve symbologies beside Code 128 and EAN/UPC. Each turns the text into a BarPattern
    /// of widths in narrow modules, or returns null when the text cannot be encoded in it.
    /// </summary>
    internal static class LinearSymbologies
    {
        private const string Digits = "0123456789";
        /// <summary>
        /// The 43 data characters of Code 39 and Code 93, in the order of their check values.
        /// Code 93 follows them with its four shift characters, written here as a, b, c and d for
        /// ($), (%), (/) and (+), and its start/stop character.
        /// </summary>
        private const string Set39 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%";
        private const string Set93 = Set39 + "abcd*";
        private const string SetCodabar = "0123456789-$:/.+ABCD";
        private const string Set11 = "0123456789-";

        /// <summary>
        /// The five elements of each digit in the 2 of 5 family, the first in the highest bit,
        /// a set bit for a wide element. Code 11, PostNet and PlaNet have the same form.
        /// </summary>
        private static readonly int[] TwoOf5 = { 0x06, 0x11, 0x09, 0x18, 0x05, 0x14, 0x0C, 0x03, 0x12, 0x0A };
        private static readonly int[] Code11 = { 0x01, 0x11, 0x09, 0x18, 0x05, 0x14, 0x0C, 0x03, 0x12, 0x10, 0x04, 0x06 };
        /// <summary>
        /// PostNet: a set bit is a full bar, a clear bit a short one. PlaNet inverts them.
        /// </summary>
        private static readonly int[] PostNet = { 0x18, 0x03, 0x05, 0x06, 0x09, 0x0A, 0x0C, 0x11, 0x12, 0x14 };
        /// <summary>
        /// Code 39: nine elements, a set bit for a wide one; in Set39 order, then the '*'.
        /// </summary>
        private static readonly int[] Code39 = {
            0x034, 0x121, 0x061, 0x160, 0x031, 0x130, 0x070, 0x025, 0x124, 0x064,
            0x109, 0x049, 0x148, 0x019, 0x118, 0x058, 0x00D, 0x10C, 0x04C, 0x01C,
            0x103, 0x043, 0x142, 0x013, 0x112, 0x052, 0x007, 0x106, 0x046, 0x016,
            0x181, 0x0C1, 0x1C0, 0x091, 0x190, 0x0D0, 0x085, 0x184, 0x0C4, 0x0A8,
            0x0A2, 0x08A, 0x02A, 0x094 };
        /// <summary>
        /// Codabar: seven elements, a set bit for a wide one; in SetCodabar order.
        /// </summary>
        private static readonly int[] Codabar = {
            0x03, 0x06, 0x09, 0x60, 0x12, 0x42, 0x21, 0x24, 0x30, 0x48,
            0x0C, 0x18, 0x45, 0x51, 0x54, 0x15, 0x1A, 0x29, 0x0B, 0x0E };
        /// <summary>
        /// Code 93: the nine modules of each character, a set bit for a dark module; in Set93 order.
        /// </summary>
        private static readonly int[] Code93 = {
            0x114, 0x148, 0x144, 0x142, 0x128, 0x124, 0x122, 0x150, 0x112, 0x10A,
            0x1A8, 0x1A4, 0x1A2, 0x194, 0x192, 0x18A, 0x168, 0x164, 0x162, 0x134,
            0x11A, 0x158, 0x14C, 0x146, 0x12C, 0x116, 0x1B4, 0x1B2, 0x1AC, 0x1A6,
            0x196, 0x19A, 0x16C, 0x166, 0x136, 0x13A, 0x12E, 0x1D4, 0x1D2, 0x1CA,
            0x16E, 0x176, 0x1AE, 0x126, 0x1DA, 0x1D6, 0x132, 0x15E };

        /// <summary>
        /// Encodes text in one of the twelve types; returns null when the text cannot be encoded in
        /// it, and for the types that the engine encodes itself.
        /// </summary>
        internal static BarPattern Encode(BarcodeTypes type, string text, bool calcCheck, bool showCheck, bool showStSt, double wide2Narrow)
        {
            if (text == null || text.Length == 0)
            {
                return null;
            }

            // A ratio of one or less would make wide and narrow elements alike.
            double w = wide2Narrow > 1 ? wide2Narrow : 2;
            BarPattern p = new BarPattern();
            p.QuietLeft = 10;
            p.QuietRight = 10;
            switch (type)
            {
                case BarcodeTypes.Interl25:
                case BarcodeTypes.ITF14:
                    return EncodeInterleaved(p, text, type == BarcodeTypes.ITF14, calcCheck, showCheck, w);
                case BarcodeTypes.Industr25:
                    return EncodeIndustrial(p, text, calcCheck, showCheck, w);
                case BarcodeTypes.Code39:
                case BarcodeTypes.Code39Ext:
                    return EncodeCode39(p, text, type == BarcodeTypes.Code39Ext, calcCheck, showCheck, showStSt, w);
                case BarcodeTypes.Code11:
                    return EncodeCode11(p, text, calcCheck, showCheck, w);
                case BarcodeTypes.Codabar:
                    return EncodeCodabar(p, text, calcCheck, showCheck, showStSt, w);
                case BarcodeTypes.MSI:
                    return EncodeMsi(p, text, calcCheck, showCheck, w);
                case BarcodeTypes.PostNet:
                case BarcodeTypes.PlaNet:
                    return EncodePostNet(p, text, type == BarcodeTypes.PlaNet, showCheck);
                case BarcodeTypes.Code93:
                case BarcodeTypes.Code93Ext:
                    return EncodeCode93(p, text, type == BarcodeTypes.Code93Ext, showCheck);
            }

            return null;
        }

        /// <summary>
        /// Interleaved 2 of 5 and ITF-14: the digits in pairs, the first of a pair in the bars and
        /// the second in the spaces. An odd count gets a leading zero. ITF-14 takes 13 digits and
        /// the computed check digit with CalcCheck, or 14 digits whose last is the check digit
        /// (and must be right with CalcCheck), as the EAN types do.
        /// </summary>
        private static BarPattern EncodeInterleaved(BarPattern p, string text, bool itf14, bool calcCheck, bool showCheck, double w)
        {
            if (!AllIn(text, Digits))
            {
                return null;
            }

            string check = calcCheck ? EanUpcEncoder.Mod10(text) : "";
            if (itf14)
            {
                string digits = EanUpcEncoder.WithCheck(text, 14, calcCheck, false);
                if (digits == null)
                {
                    return null;
                }

                check = digits.Substring(13);
                text = digits.Substring(0, 13);
            }

            if ((text.Length + check.Length) % 2 != 0)
            {
                text = "0" + text;
            }

            string code = text + check;
            p.Text = showCheck ? code : text;
            p.Bearer = itf14;
            AddElements(p, 0, 4, w);
            for (int i = 0; i < code.Length; i += 2)
            {
                int bars = TwoOf5[code[i] - '0'];
                int spaces = TwoOf5[code[i + 1] - '0'];
                for (int k = 4; k >= 0; k--)
                {
                    p.Add((bars >> k & 1) != 0 ? w : 1, BarPattern.HFull);
                    p.Add((spaces >> k & 1) != 0 ? w : 1, BarPattern.HFull);
                }
            }

            AddElements(p, 4, 3, w);
            return p;
        }

        /// <summary>
        /// Industrial 2 of 5: only the bars carry data, five a digit, all spaces narrow. Start is
        /// wide, wide, narrow bar; stop is wide, narrow, wide bar.
        /// </summary>
        private static BarPattern EncodeIndustrial(BarPattern p, string text, bool calcCheck, bool showCheck, double w)
        {
            if (!AllIn(text, Digits))
            {
                return null;
            }

            string check = calcCheck ? EanUpcEncoder.Mod10(text) : "";
            p.Text = text + (showCheck ? check : "");
            AddBars(p, 6, 3, w);
            foreach (char c in text + check)
            {
                AddBars(p, TwoOf5[c - '0'], 5, w);
            }

            AddBars(p, 5, 3, w);
            return p;
        }

        /// <summary>
        /// Code 39, and its full ASCII form through the pairs of Extend. The optional check
        /// character is the sum of the encoded characters' values modulo 43.
        /// </summary>
        private static BarPattern EncodeCode39(BarPattern p, string text, bool ext, bool calcCheck, bool showCheck, bool showStSt, double w)
        {
            string code = ext ? Extend(text, "$%/+") : text;
            if (code == null || !AllIn(code, Set39))
            {
                return null;
            }

            string check = calcCheck ? Check(code, Set39, 1, 43).ToString() : "";
            string stst = showStSt ? "*" : "";
            p.Text = stst + text + (showCheck ? check : "") + stst;
            AddCharacters(p, Code39, 9, Set39, code + check, 43, 43, w);
            return p;
        }

        /// <summary>
        /// Code 11: check C over the data, and check K over the data and C when the data has ten
        /// characters or more.
        /// </summary>
        private static BarPattern EncodeCode11(BarPattern p, string text, bool calcCheck, bool showCheck, double w)
        {
            if (!AllIn(text, Set11))
            {
                return null;
            }

            string check = "";
            if (calcCheck)
            {
                check = Check(text, Set11, 10, 11).ToString();
                if (text.Length >= 10)
                {
                    check += Check(text + check, Set11, 9, 11);
                }
            }

            p.Text = text + (showCheck ? check : "");
            AddCharacters(p, Code11, 5, Set11, text + check, 11, 11, w);
            return p;
        }

        /// <summary>
        /// Codabar: the start and stop characters A to D come from the text, or A for the one that
        /// is missing. The optional check character makes the sum of all values a multiple of 16
        /// and stands before the stop character.
        /// </summary>
        private static BarPattern EncodeCodabar(BarPattern p, string text, bool calcCheck, bool showCheck, bool showStSt, double w)
        {
            char start = 'A';
            char stop = 'A';
            if (IsStartStop(text[0]))
            {
                start = text[0];
                text = text.Substring(1);
            }

            if (text.Length > 0 && IsStartStop(text[text.Length - 1]))
            {
                stop = text[text.Length - 1];
                text = text.Substring(0, text.Length - 1);
            }

            if (text.Length == 0 || !AllIn(text, SetCodabar.Substring(0, 16)))
            {
                return null;
            }

            string check = "";
            if (calcCheck)
            {
                int sum = SetCodabar.IndexOf(start) + SetCodabar.IndexOf(stop);
                foreach (char c in text)
                {
                    sum += SetCodabar.IndexOf(c);
                }

                check = SetCodabar[(16 - sum % 16) % 16].ToString();
            }

            p.Text = (showStSt ? start.ToString() : "") + text + (showCheck ? check : "") + (showStSt ? stop.ToString() : "");
            AddCharacters(p, Codabar, 7, SetCodabar, text + check, SetCodabar.IndexOf(start), SetCodabar.IndexOf(stop), w);
            return p;
        }

        /// <summary>
        /// MSI: four bits a digit, the highest first; a one is a wide bar and a narrow space, a
        /// zero a narrow bar and a wide space. The optional check digit is the Luhn mod 10.
        /// </summary>
        private static BarPattern EncodeMsi(BarPattern p, string text, bool calcCheck, bool showCheck, double w)
        {
            if (!AllIn(text, Digits))
            {
                return null;
            }

            string check = "";
            if (calcCheck)
            {
                int sum = 0;
                for (int i = text.Length - 1, k = 2; i >= 0; i--, k = 3 - k)
                {
                    int d = (text[i] - '0') * k;
                    sum += d > 9 ? d - 9 : d;
                }

                check = ((10 - sum % 10) % 10).ToString();
            }

            p.Text = text + (showCheck ? check : "");
            AddElements(p, 2, 2, w);
            foreach (char c in text + check)
            {
                for (int k = 3; k >= 0; k--)
                {
                    AddElements(p, ((c - '0') >> k & 1) != 0 ? 2 : 1, 2, w);
                }
            }

            AddElements(p, 2, 3, w);
            return p;
        }

        /// <summary>
        /// PostNet (5, 9 or 11 digits) and PlaNet (11 or 13 digits): five bars a digit, of which
        /// two are full in PostNet and short in PlaNet, between two full frame bars. The check
        /// digit makes the sum of the digits a multiple of ten and is always encoded.
        /// </summary>
        private static BarPattern EncodePostNet(BarPattern p, string text, bool planet, bool showCheck)
        {
            int n = text.Length;
            if (!AllIn(text, Digits) || (planet ? n != 11 && n != 13 : n != 5 && n != 9 && n != 11))
            {
                return null;
            }

            int sum = 0;
            foreach (char c in text)
            {
                sum += c - '0';
            }

            string check = ((10 - sum % 10) % 10).ToString();
            p.Text = text + (showCheck ? check : "");
            p.QuietLeft = 6;
            p.QuietRight = 6;
            p.Add(1, BarPattern.HFull);
            foreach (char c in text + check)
            {
                for (int k = 4; k >= 0; k--)
                {
                    p.Add(1.5, BarPattern.HFull);
                    p.Add(1, ((PostNet[c - '0'] >> k & 1) != 0) != planet ? BarPattern.HFull : BarPattern.HShort);
                }
            }

            p.Add(1.5, BarPattern.HFull);
            p.Add(1, BarPattern.HFull);
            return p;
        }

        /// <summary>
        /// Code 93, and its full ASCII form through the shift characters. The two check
        /// characters C (weights 1 to 20) and K (weights 1 to 15) are always encoded; a final
        /// one-module bar ends the stop character.
        /// </summary>
        private static BarPattern EncodeCode93(BarPattern p, string text, bool ext, bool showCheck)
        {
            string code = ext ? Extend(text, "abcd") : text;
            if (code == null || !AllIn(code, ext ? Set93.Substring(0, 47) : Set39))
            {
                return null;
            }

            string data = code;
            code += Check(code, Set93, 20, 47);
            code += Check(code, Set93, 15, 47);
            if (showCheck)
            {
                // The shift characters show as the standard names them.
                foreach (char c in code.Substring(data.Length))
                {
                    int v = Set93.IndexOf(c);
                    text += v < 43 ? c.ToString() : "($)(%)(/)(+)".Substring((v - 43) * 3, 3);
                }
            }

            p.Text = text;
            foreach (char c in "*" + code + "*")
            {
                int bits = Code93[Set93.IndexOf(c)];
                int run = 1;
                for (int k = 7; k >= -1; k--)
                {
                    if (k >= 0 && (bits >> k & 1) == (bits >> k + 1 & 1))
                    {
                        run++;
                    }
                    else
                    {
                        p.Add(run, BarPattern.HFull);
                        run = 1;
                    }
                }
            }

            p.Add(1, BarPattern.HFull);
            return p;
        }

        /// <summary>
        /// Full ASCII as the Code 39 standard pairs it with the shift characters given in the
        /// order $, %, / and +; returns null for a character beyond ASCII.
        /// </summary>
        private static string Extend(string text, string shift)
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            foreach (char c in text)
            {
                if ((c >= '0' && c <= '9') || (c >= 'A' && c <= 'Z') || c == ' ' || c == '-' || c == '.')
                {
                    sb.Append(c);
                }
                else if (c == 0)
                {
                    sb.Append(shift[1]).Append('U');
                }
                else if (c <= 26)
                {
                    sb.Append(shift[0]).Append((char)('A' + c - 1));
                }
                else if (c <= 31)
                {
                    sb.Append(shift[1]).Append((char)('A' + c - 27));
                }
                else if (c <= '/')
                {
                    sb.Append(shift[2]).Append((char)('A' + c - '!'));
                }
                else if (c == ':')
                {
                    sb.Append(shift[2]).Append('Z');
                }
                else if (c <= '?')
                {
                    sb.Append(shift[1]).Append((char)('F' + c - ';'));
                }
                else if (c == '@')
                {
                    sb.Append(shift[1]).Append('V');
                }
                else if (c <= '_')
                {
                    sb.Append(shift[1]).Append((char)('K' + c - '['));
                }
                else if (c == '`')
                {
                    sb.Append(shift[1]).Append('W');
                }
                else if (c <= 'z')
                {
                    sb.Append(shift[3]).Append((char)('A' + c - 'a'));
                }
                else if (c <= 127)
                {
                    sb.Append(shift[1]).Append((char)('P' + c - '{'));
                }
                else
                {
                    return null;
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Adds the start character, the characters of code and the stop character, each of n
        /// elements from table, with a narrow space between characters.
        /// </summary>
        private static void AddCharacters(BarPattern p, int[] table, int n, string set, string code, int start, int stop, double w)
        {
            AddElements(p, table[start], n, w);
            foreach (char c in code)
            {
                p.Add(1, BarPattern.HFull);
                AddElements(p, table[set.IndexOf(c)], n, w);
            }

            p.Add(1, BarPattern.HFull);
            AddElements(p, table[stop], n, w);
        }

        /// <summary>
        /// Adds n elements, the first from the highest bit; a set bit is wide.
        /// </summary>
        private static void AddElements(BarPattern p, int bits, int n, double w)
        {
            for (int k = n - 1; k >= 0; k--)
            {
                p.Add((bits >> k & 1) != 0 ? w : 1, BarPattern.HFull);
            }
        }

        /// <summary>
        /// Adds n bars, the first from the highest bit, each after a narrow space but the first
        /// of the symbol.
        /// </summary>
        private static void AddBars(BarPattern p, int bits, int n, double w)
        {
            for (int k = n - 1; k >= 0; k--)
            {
                if (p.Widths.Count > 0)
                {
                    p.Add(1, BarPattern.HFull);
                }

                p.Add((bits >> k & 1) != 0 ? w : 1, BarPattern.HFull);
            }
        }

        private static bool AllIn(string text, string set)
        {
            foreach (char c in text)
            {
                if (set.IndexOf(c) < 0)
                {
                    return false;
                }
            }

            return true;
        }

        private static bool IsStartStop(char c)
        {
            return c >= 'A' && c <= 'D';
        }

        /// <summary>
        /// A check character of Code 39, Code 11 and Code 93: the values of set weighted 1 to max
        /// from the right, repeating, modulo mod.
        /// </summary>
        private static char Check(string code, string set, int max, int mod)
        {
            int sum = 0;
            for (int i = code.Length - 1, k = 1; i >= 0; i--, k = k % max + 1)
            {
                sum += set.IndexOf(code[i]) * k;
            }

            return set[sum % mod];
        }
    }
}
