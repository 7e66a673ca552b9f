using Barcodes.Barcode;

namespace Barcodes.Engine
{
    /// <summary>
    /// EAN-8, EAN-13, UPC-A, UPC-E and the two- and five-digit add-ons. Guard bars, and the bars of
    /// the first and last UPC-A characters, are marked HGuard; the renderer lengthens them when
    /// ShowGuard is set.
    /// </summary>
    internal static class EanUpcEncoder
    {
        /// <summary>
        /// Widths of the odd-parity (set A, "L") digits 0 to 9, four each, space first. The same
        /// widths bar first give set C ("R"); reversed they give the even-parity set B ("G").
        /// </summary>
        private const string Digits = "3211222121221411113212311114131212133112";
        /// <summary>
        /// The sets of the six left-hand digits of EAN-13 for each leading digit, one bit a digit,
        /// the first digit highest, 1 = set B.
        /// </summary>
        private static readonly int[] Ean13Sets = { 0x00, 0x0B, 0x0D, 0x0E, 0x13, 0x19, 0x1C, 0x15, 0x16, 0x1A };
        /// <summary>
        /// The sets of the five add-on digits for each value of the add-on check, 1 = set B.
        /// </summary>
        private static readonly int[] Add5Sets = { 0x18, 0x14, 0x12, 0x11, 0x0C, 0x06, 0x03, 0x0A, 0x09, 0x05 };

        internal static BarPattern Encode(BarcodeTypes type, string text, bool calcCheck, bool showCheck)
        {
            BarPattern p = new BarPattern();
            string d;
            switch (type)
            {
                case BarcodeTypes.EAN8:
                case BarcodeTypes.UPCA:
                case BarcodeTypes.EAN13:
                    d = WithCheck(text, type == BarcodeTypes.EAN8 ? 8 : type == BarcodeTypes.UPCA ? 12 : 13, calcCheck, false);
                    if (d == null)
                    {
                        return null;
                    }
                    // UPC-A is EAN-13 with a leading 0, which puts every left-hand digit in set A.
                    Halves(p, type == BarcodeTypes.EAN13 ? d.Substring(1) : d, type == BarcodeTypes.EAN13 ? Ean13Sets[d[0] - '0'] : 0, type == BarcodeTypes.UPCA);
                    p.QuietLeft = type == BarcodeTypes.EAN13 ? 11 : type == BarcodeTypes.UPCA ? 9 : 7;
                    p.QuietRight = type == BarcodeTypes.UPCA ? 9 : 7;
                    break;
                case BarcodeTypes.UPCE:
                    // Six digits assume number system 0; seven or eight begin with the number system.
                    d = WithCheck(IsDigits(text) && text.Length == (calcCheck ? 6 : 7) ? "0" + text : text, 8, calcCheck, true);
                    if (d == null || d[0] > '1')
                    {
                        return null;
                    }
                    // Number system 1 takes the EAN-13 sets of the check digit (0 is 0x07); 0 the inverse.
                    int sets = (d[7] == '0' ? 0x07 : Ean13Sets[d[7] - '0']) ^ (d[0] == '0' ? 0x3F : 0);
                    Guard(p, 3);
                    for (int i = 1; i <= 6; i++)
                    {
                        Digit(p, d[i], (sets >> (6 - i) & 1) != 0, BarPattern.HFull);
                    }
                    Guard(p, 6);
                    p.QuietLeft = 9;
                    p.QuietRight = 7;
                    break;
                case BarcodeTypes.EANAdd2:
                case BarcodeTypes.EANAdd5:
                    d = text;
                    if (!IsDigits(d) || d.Length != (type == BarcodeTypes.EANAdd2 ? 2 : 5))
                    {
                        return null;
                    }
                    int add = d.Length == 2 ? int.Parse(d) % 4 : Add5Sets[(3 * (d[0] + d[2] + d[4] - 3 * '0') + 9 * (d[1] + d[3] - 2 * '0')) % 10];
                    p.Add(1, BarPattern.HFull);
                    p.Add(1, BarPattern.HFull);
                    p.Add(2, BarPattern.HFull);
                    for (int i = 0; i < d.Length; i++)
                    {
                        if (i > 0)
                        {
                            p.Add(1, BarPattern.HFull);
                            p.Add(1, BarPattern.HFull);
                        }
                        Digit(p, d[i], (add >> (d.Length - 1 - i) & 1) != 0, BarPattern.HFull);
                    }
                    p.QuietLeft = 7;
                    p.QuietRight = 5;
                    p.Text = d;
                    return p;
                default:
                    return null;
            }
            p.Text = showCheck ? d : d.Substring(0, d.Length - 1);
            return p;
        }

        internal static bool IsDigits(string text)
        {
            foreach (char c in text)
            {
                if (c < '0' || c > '9')
                {
                    return false;
                }
            }
            return text.Length > 0;
        }

        /// <summary>
        /// The text as length digits ending in their check digit: with calcCheck, one digit fewer
        /// gets the check digit appended and a full-length text must carry the right one; without,
        /// the full length is taken as given. Null otherwise. UPC-E computes over its UPC-A form.
        /// </summary>
        internal static string WithCheck(string text, int length, bool calcCheck, bool upce)
        {
            if (!IsDigits(text) || text.Length != length && (!calcCheck || text.Length != length - 1))
            {
                return null;
            }
            string data = text.Substring(0, length - 1);
            string check = Mod10(upce ? ExpandUpce(data) : data);
            return text.Length < length ? text + check : !calcCheck || text[length - 1] == check[0] ? text : null;
        }

        /// <summary>
        /// The GS1 check digit, also that of the 2 of 5 family: weights 3 and 1 alternating from
        /// the rightmost digit.
        /// </summary>
        internal static string Mod10(string digits)
        {
            int sum = 0;
            for (int i = digits.Length - 1, w = 3; i >= 0; i--, w = 4 - w)
            {
                sum += (digits[i] - '0') * w;
            }
            return ((10 - sum % 10) % 10).ToString();
        }

        /// <summary>
        /// The eleven UPC-A digits (without check) of a number system and six UPC-E digits.
        /// </summary>
        private static string ExpandUpce(string s)
        {
            string m = s.Substring(1, 5);
            switch (s[6])
            {
                case '0':
                case '1':
                case '2':
                    return s[0] + m.Substring(0, 2) + s[6] + "0000" + m.Substring(2);
                case '3':
                    return s[0] + m.Substring(0, 3) + "00000" + m.Substring(3);
                case '4':
                    return s[0] + m.Substring(0, 4) + "00000" + m[4];
            }
            return s[0] + m + "0000" + s[6];
        }

        /// <summary>
        /// Start guard, the left half in the sets of the bits of sets (first digit highest,
        /// 1 = set B), centre guard, the right half in set C, end guard; longEnds gives the first and
        /// last character guard bars.
        /// </summary>
        private static void Halves(BarPattern p, string d, int sets, bool longEnds)
        {
            int half = d.Length / 2;
            Guard(p, 3);
            for (int i = 0; i < d.Length; i++)
            {
                if (i == half)
                {
                    Guard(p, 5);
                }
                Digit(p, d[i], i < half && (sets >> (half - 1 - i) & 1) != 0, longEnds && (i == 0 || i == d.Length - 1) ? BarPattern.HGuard : BarPattern.HFull);
            }
            Guard(p, 3);
        }

        private static void Digit(BarPattern p, char digit, bool setB, int height)
        {
            for (int k = 0; k < 4; k++)
            {
                p.Add(Digits[(digit - '0') * 4 + (setB ? 3 - k : k)] - '0', p.Widths.Count % 2 == 0 ? height : BarPattern.HFull);
            }
        }

        /// <summary>
        /// Guard elements of one module; the bars among them are guard bars.
        /// </summary>
        private static void Guard(BarPattern p, int count)
        {
            for (int i = 0; i < count; i++)
            {
                p.Add(1, p.Widths.Count % 2 == 0 ? BarPattern.HGuard : BarPattern.HFull);
            }
        }
    }
}
