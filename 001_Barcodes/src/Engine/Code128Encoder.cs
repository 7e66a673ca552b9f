using System.Collections.Generic;
using System.Text;
using Barcodes.Barcode;

namespace Barcodes.Engine
{
    /// <summary>
    /// Code 128 and GS1-128 (formerly UCC/EAN-128), with SSCC-18 and EAN-14 as GS1-128 symbols.
    /// The text writes the function characters FNC1 to FNC4 as the characters U+00F1 to U+00F4.
    /// </summary>
    internal static class Code128Encoder
    {
        /// <summary>
        /// Element widths of the symbol characters 0 to 105, six each, bar first, and of the stop
        /// character 106, the only one with seven.
        /// </summary>
        private const string Patterns =
            "212222222122222221121223121322131222122213122312132212221213221312231212112232122132122231113222" +
            "123122123221223211221132221231213212223112312131311222321122321221312212322112322211212123212321" +
            "232121111323131123131321112313132113132311211313231113231311112133112331132131113123113321133121" +
            "313121211331231131213113213311213131311123311321331121312113312311332111314111221411431111111224" +
            "111422121124121421141122141221112214112412122114122411142112142211241211221114413111241112134111" +
            "111242121142121241114212124112124211411212421112421211212141214121412121111143111341131141114113" +
            "114311411113411311113141114131311141411131211412211214211232" + "2331112";

        private const int Shift = 98;
        private const int StartA = 103;
        private const int Stop = 106;
        private const int None = int.MaxValue / 2;
        /// <summary>
        /// The characters that change to set A, B and C (CODE A, CODE B, CODE C).
        /// </summary>
        private static readonly int[] Latch = { 101, 100, 99 };

        internal static BarPattern Encode(string text, Code128CharSets charSet)
        {
            List<int> codes = Codes(text, charSet == Code128CharSets.C128Auto ? 7 : 1 << ((int)charSet - 1));
            return codes == null ? null : Build(codes, text);
        }

        /// <summary>
        /// GS1-128 from "(AI)data(AI)data...": FNC1 after the start character, the application
        /// identifiers without their parentheses, and FNC1 after each variable-length field that is
        /// not the last one. The human-readable text keeps the parentheses.
        /// </summary>
        internal static BarPattern EncodeGs1(string text)
        {
            StringBuilder data = new StringBuilder("\u00f1");
            for (int i = 0, next; i < text.Length; i = next)
            {
                int close = text.IndexOf(')', i);
                next = text.IndexOf('(', i + 1);
                if (next < 0)
                {
                    next = text.Length;
                }
                if (text[i] != '(' || close < 0 || close > next || close - i < 3 || close - i > 5 || close + 1 == next)
                {
                    return null;
                }
                string ai = text.Substring(i + 1, close - i - 1);
                string field = text.Substring(close + 1, next - close - 1);
                int length = FixedLength(ai);
                if (!EanUpcEncoder.IsDigits(ai) || length > 0 && field.Length != length)
                {
                    return null;
                }
                foreach (char c in field)
                {
                    if (c <= ' ' || c > '~' || c == ')')
                    {
                        return null;
                    }
                }
                data.Append(ai).Append(field);
                if (length == 0 && next < text.Length)
                {
                    data.Append('\u00f1');
                }
            }
            List<int> codes = text.Length == 0 ? null : Codes(data.ToString(), 7);
            return codes == null ? null : Build(codes, text);
        }

        /// <summary>
        /// SSCC-18 (AI 00) and EAN-14 (AI 01): the digits with their mod-10 check digit, in GS1-128.
        /// </summary>
        internal static BarPattern EncodeGs1Number(string ai, int length, string text, bool calcCheck, bool showCheck)
        {
            string digits = EanUpcEncoder.WithCheck(text, length, calcCheck, false);
            if (digits == null)
            {
                return null;
            }
            BarPattern p = EncodeGs1("(" + ai + ")" + digits);
            p.Text = "(" + ai + ")" + (showCheck ? digits : digits.Substring(0, length - 1));
            return p;
        }

        /// <summary>
        /// The data length of the application identifiers GS1 predefines as fixed-length (these need
        /// no FNC1 after them), or 0.
        /// </summary>
        private static int FixedLength(string ai)
        {
            int n = (ai[0] - '0') * 10 + ai[1] - '0';
            return n == 0 ? 18 : n <= 3 ? 14 : n == 4 ? 16 : n >= 11 && n <= 19 ? 6 : n == 20 ? 2 : n >= 31 && n <= 36 ? 6 : n == 41 ? 13 : 0;
        }

        /// <summary>
        /// The value of c in set 0 (A), 1 (B) or 2 (C, only FNC1 as one character), or -1.
        /// </summary>
        private static int Value(char c, int set)
        {
            switch (c)
            {
                case '\u00f1':
                    return 102;
                case '\u00f2':
                    return set == 2 ? -1 : 97;
                case '\u00f3':
                    return set == 2 ? -1 : 96;
                case '\u00f4':
                    return set == 2 ? -1 : 101 - set;
            }
            if (set == 0)
            {
                return c < ' ' ? c + 64 : c < '`' ? c - ' ' : -1;
            }
            return set == 1 && c >= ' ' && c < 128 ? c - ' ' : -1;
        }

        /// <summary>
        /// The shortest sequence of symbol characters, from the start character to the last data
        /// character, for the text in the sets of mask (1 = A, 2 = B, 4 = C). Set changes and
        /// shifts are used only when all three sets are allowed. Null when the text does not fit.
        /// </summary>
        private static List<int> Codes(string text, int mask)
        {
            int n = text.Length;
            bool auto = mask == 7;
            // cost[i, s]: fewest characters that encode text[0..i) ending in set s; back[i, s]: how
            // that state was reached, step * 3 + previous set (step 0 set change, 1 character,
            // 2 shifted character, 3 digit pair), or -1 for the start character.
            int[,] cost = new int[n + 1, 3];
            int[,] back = new int[n + 1, 3];
            for (int i = 0; i <= n; i++)
            {
                for (int s = 0; s < 3; s++)
                {
                    cost[i, s] = i == 0 && (mask >> s & 1) != 0 ? 1 : None;
                    back[i, s] = -1;
                }
            }
            for (int i = 0; i <= n; i++)
            {
                int m = cost[i, 0] <= cost[i, 1] ? (cost[i, 0] <= cost[i, 2] ? 0 : 2) : (cost[i, 1] <= cost[i, 2] ? 1 : 2);
                for (int s = 0; s < 3 && auto; s++)
                {
                    Relax(cost, back, i, s, cost[i, m] + 1, m);
                }
                for (int s = 0; s < 3 && i < n; s++)
                {
                    if (cost[i, s] >= None)
                    {
                        continue;
                    }
                    if (s == 2 && i + 1 < n && IsDigit(text[i]) && IsDigit(text[i + 1]))
                    {
                        Relax(cost, back, i + 2, s, cost[i, s] + 1, 9 + s);
                    }
                    if (Value(text[i], s) >= 0)
                    {
                        Relax(cost, back, i + 1, s, cost[i, s] + 1, 3 + s);
                    }
                    else if (auto && s < 2 && Value(text[i], 1 - s) >= 0)
                    {
                        Relax(cost, back, i + 1, s, cost[i, s] + 2, 6 + s);
                    }
                }
            }
            int best = cost[n, 0] <= cost[n, 1] ? (cost[n, 0] <= cost[n, 2] ? 0 : 2) : (cost[n, 1] <= cost[n, 2] ? 1 : 2);
            if (n == 0 || cost[n, best] >= None)
            {
                return null;
            }
            List<int> codes = new List<int>();
            int at = n, set = best;
            for (int b; (b = back[at, set]) >= 0; set = b % 3)
            {
                if (b < 3)
                {
                    codes.Add(Latch[set]);
                }
                else if (b >= 9)
                {
                    at -= 2;
                    codes.Add((text[at] - '0') * 10 + text[at + 1] - '0');
                }
                else
                {
                    codes.Add(Value(text[--at], b < 6 ? set : 1 - set));
                    if (b >= 6)
                    {
                        codes.Add(Shift);
                    }
                }
            }
            codes.Add(StartA + set);
            codes.Reverse();
            return codes;
        }

        private static bool IsDigit(char c)
        {
            return c >= '0' && c <= '9';
        }

        private static void Relax(int[,] cost, int[,] back, int i, int s, int c, int from)
        {
            if (c < cost[i, s])
            {
                cost[i, s] = c;
                back[i, s] = from;
            }
        }

        /// <summary>
        /// Adds the mod-103 check character and the stop character and lays out the elements with
        /// the quiet zones of ten modules.
        /// </summary>
        private static BarPattern Build(List<int> codes, string text)
        {
            int sum = codes[0];
            for (int i = 1; i < codes.Count; i++)
            {
                sum += i * codes[i];
            }
            codes.Add(sum % 103);
            codes.Add(Stop);
            BarPattern p = new BarPattern();
            foreach (int c in codes)
            {
                for (int k = c * 6; k < c * 6 + (c == Stop ? 7 : 6); k++)
                {
                    p.Add(Patterns[k] - '0', BarPattern.HFull);
                }
            }
            p.Text = text;
            p.QuietLeft = 10;
            p.QuietRight = 10;
            return p;
        }
    }
}
