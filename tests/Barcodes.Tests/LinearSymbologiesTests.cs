/*
 * Checks the linear symbologies two ways. Those ZXing reads (ITF, Code 39, Codabar, MSI, Code 93)
 * are decoded back to text. Industrial 2 of 5, Code 11, POSTNET and PLANET are measured from the
 * rendered image against the standard element tables. Save renders every control at 1600 by 240
 * with a quiet zone and no text. Runs turns the middle row into run widths, Elements classifies
 * those runs as narrow or wide, and Heights classifies each bar as full or short.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using Barcodes.Barcode;
using Xunit;
using ZXing;

namespace Barcodes.Tests
{
    public class LinearSymbologiesTests
    {
        // Standard element tables, a W for a wide element.
        private static readonly string[] TwoOf5 = { "NNWWN", "WNNNW", "NWNNW", "WWNNN", "NNWNW", "WNWNN", "NWWNN", "NNNWW", "WNNWN", "NWNWN" };
        private static readonly string[] Code11 = { "NNNNW", "WNNNW", "NWNNW", "WWNNN", "NNWNW", "WNWNN", "NWWNN", "NNNWW", "WNNWN", "WNNNN", "NNWNN" };
        private static readonly string[] PostNet = { "FFSSS", "SSSFF", "SSFSF", "SSFFS", "SFSSF", "SFSFS", "SFFSS", "FSSSF", "FSSFS", "FSFSS" };

        private static BarcodeControl Control(BarcodeTypes type, string text, bool calcCheck)
        {
            BarcodeControl c = new BarcodeControl();
            c.BarType = type;
            c.BarText = text;
            c.CalcCheck = calcCheck;
            c.ShowText = false;
            c.ShowQuietZone = true;
            return c;
        }

        private static Bitmap Save(BarcodeControl c)
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".png");
            Assert.Equal(ErrorCodes.EC_OK, c.SaveToImageFile(1600, 240, file, 96, Dimensions.dmPixels));
            // Reading the bytes into a MemoryStream means the Bitmap does not hold the file, so it
            // can be deleted at once.
            Bitmap bmp = new Bitmap(new MemoryStream(File.ReadAllBytes(file)));
            File.Delete(file);
            return bmp;
        }

        private static string Decode(BarcodeControl c, BarcodeFormat format, bool code39Ext = false)
        {
            BarcodeReader reader = new BarcodeReader();
            reader.Options.PossibleFormats = new List<BarcodeFormat> { format };
            reader.Options.UseCode39ExtendedMode = code39Ext;
            // Codabar start and stop characters stay in the decoded text, so the tests can check
            // them.
            reader.Options.ReturnCodabarStartEnd = true;
            using (Bitmap bmp = Save(c))
            {
                Result result = reader.Decode(bmp);
                return result == null ? null : result.Text;
            }
        }

        // Widths of the dark and light runs across the middle row, from the first bar to the last.
        private static List<int> Runs(Bitmap bmp)
        {
            List<int> runs = new List<int>();
            bool dark = false;
            for (int x = 0; x < bmp.Width; x++)
            {
                bool d = bmp.GetPixel(x, bmp.Height / 2).GetBrightness() < 0.5f;
                // A new run starts at the first pixel and at every change between dark and light.
                if (x == 0 || d != dark)
                {
                    runs.Add(0);
                    dark = d;
                }

                runs[runs.Count - 1]++;
            }

            // The quiet zones.
            runs.RemoveAt(runs.Count - 1);
            runs.RemoveAt(0);
            return runs;
        }

        // The runs as N and W, the threshold halfway between narrow and the given ratio.
        private static string Elements(BarcodeControl c)
        {
            using (Bitmap bmp = Save(c))
            {
                List<int> runs = Runs(bmp);
                double narrow = runs.Min();
                // Threshold is narrow * (1 + ratio) / 2: with a 4-pixel narrow run and ratio 3, a
                // run counts as wide above 8 pixels.
                return new string(runs.Select(r => r > narrow * (1 + c.Wide2NarrowRatio) / 2 ? 'W' : 'N').ToArray());
            }
        }

        // F or S for each bar, by its height.
        private static string Heights(BarcodeControl c)
        {
            List<int> bars = new List<int>();
            using (Bitmap bmp = Save(c))
            {
                bool inBar = false;
                for (int x = 0; x < bmp.Width; x++)
                {
                    // Counts the dark pixels in one column; columns of the same bar are joined,
                    // and the bar keeps its tallest column.
                    int h = 0;
                    for (int y = 0; y < bmp.Height; y++)
                    {
                        h += bmp.GetPixel(x, y).GetBrightness() < 0.5f ? 1 : 0;
                    }

                    if (h > 0 && !inBar)
                    {
                        bars.Add(0);
                    }

                    if (h > 0)
                    {
                        bars[bars.Count - 1] = Math.Max(bars[bars.Count - 1], h);
                    }

                    inBar = h > 0;
                }
            }

            // A bar taller than three quarters of the tallest bar counts as full; integer division
            // rounds the limit down.
            return new string(bars.Select(h => h > bars.Max() * 3 / 4 ? 'F' : 'S').ToArray());
        }

        private static string Digits(string[] table, string digits)
        {
            // Each digit indexes the table by its character code minus '0'.
            return string.Concat(digits.Select(d => table[d - '0']));
        }

        [Fact]
        public void Interleaved2of5DecodesWithCheckDigit()
        {
            // Weights 3,1 from the right: 21+6+15+4+9+2+3 = 60, so the check is 0.
            Assert.Equal("12345670", Decode(Control(BarcodeTypes.Interl25, "1234567", true), BarcodeFormat.ITF));
        }

        [Fact]
        public void Interleaved2of5PadsOddCountWithLeadingZero()
        {
            // Five digits are an odd count, so a leading 0 pairs them for interleaving.
            Assert.Equal("012345", Decode(Control(BarcodeTypes.Interl25, "12345", false), BarcodeFormat.ITF));
        }

        [Fact]
        public void Itf14DecodesWithCheckDigit()
        {
            // Weights 3,1 from the right total 97, so the check is 3.
            Assert.Equal("15400141288763", Decode(Control(BarcodeTypes.ITF14, "1540014128876", true), BarcodeFormat.ITF));
        }

        [Fact]
        public void Code39DecodesWithMod43Check()
        {
            // C, O, D, E, -, 3, 9 have the values 12+24+13+14+36+3+9 = 111, and 111 mod 43 = 25,
            // which is P; the reader does not strip it.
            Assert.Equal("CODE-39P", Decode(Control(BarcodeTypes.Code39, "CODE-39", true), BarcodeFormat.CODE_39));
        }

        [Fact]
        public void Code39ExtendedDecodesFullAscii()
        {
            // Lower case and punctuation are sent as shift pairs, which extended mode joins back.
            Assert.Equal("Hello, World! $5+6%/", Decode(Control(BarcodeTypes.Code39Ext, "Hello, World! $5+6%/", false), BarcodeFormat.CODE_39, true));
        }

        [Fact]
        public void CodabarKeepsGivenStartStopAndAddsCheck()
        {
            // The check character sits just before the given stop D.
            Assert.Equal("B40156:D", Decode(Control(BarcodeTypes.Codabar, "B40156D", true), BarcodeFormat.CODABAR));
        }

        [Fact]
        public void CodabarAddsMissingStartStop()
        {
            // With no start or stop given, A goes at both ends.
            Assert.Equal("A40156A", Decode(Control(BarcodeTypes.Codabar, "40156", false), BarcodeFormat.CODABAR));
        }

        [Fact]
        public void MsiDecodesWithLuhnCheck()
        {
            // Luhn from the right: 3*2=6, 2, 5*2=10 gives 1, 0, 8*2=16 gives 7; the total is 16,
            // so the check is 4.
            Assert.Equal("805234", Decode(Control(BarcodeTypes.MSI, "80523", true), BarcodeFormat.MSI));
        }

        [Fact]
        public void Code93DecodesWithMandatoryChecks()
        {
            // The decoder verifies C and K and strips them.
            Assert.Equal("TEST-93", Decode(Control(BarcodeTypes.Code93, "TEST-93", false), BarcodeFormat.CODE_93));
        }

        [Fact]
        public void Code93ExtendedDecodesFullAscii()
        {
            Assert.Equal("Code 93: a+b\t{x}", Decode(Control(BarcodeTypes.Code93Ext, "Code 93: a+b\t{x}", false), BarcodeFormat.CODE_93));
        }

        [Fact]
        public void Industrial2of5MatchesStandardWithCheckAndRatio()
        {
            BarcodeControl c = Control(BarcodeTypes.Industr25, "12", true);
            c.Wide2NarrowRatio = 3;
            // Start WWN, the digits 1 2 and check 3 in bars, stop WNW; every space narrow.
            string bars = "WWN" + Digits(TwoOf5, "123") + "WNW";
            Assert.Equal(string.Join("N", bars.Select(b => b.ToString())), Elements(c));
            using (Bitmap bmp = Save(c))
            {
                List<int> runs = Runs(bmp);
                // Run ratio within 3 plus or minus 0.4 allows for whole-pixel rounding.
                Assert.InRange(runs.Max() / (double)runs.Min(), 2.6, 3.4);
            }
        }

        [Fact]
        public void Code11MatchesStandardWithCheckC()
        {
            // 123-45 takes C = 5 and no K; start and stop NNWWN, narrow gaps.
            string[] chars = new[] { "NNWWN" }.Concat("123-455".Select(ch => Code11[ch == '-' ? 10 : ch - '0'])).Concat(new[] { "NNWWN" }).ToArray();
            Assert.Equal(string.Join("N", chars), Elements(Control(BarcodeTypes.Code11, "123-45", true)));
        }

        [Fact]
        public void Code11AddsCheckKFromTenCharacters()
        {
            // Ten digits give C = 165 mod 11 = 0, then K over the eleven characters with weights 1
            // to 9 repeating gives 201 mod 11 = 3.
            string[] chars = new[] { "NNWWN" }.Concat("012345678903".Select(ch => Code11[ch - '0'])).Concat(new[] { "NNWWN" }).ToArray();
            Assert.Equal(string.Join("N", chars), Elements(Control(BarcodeTypes.Code11, "0123456789", true)));
        }

        [Fact]
        public void PostNetBarHeightsWithFrameAndCheck()
        {
            // Digit sum 15, so the check is 5; a full frame bar stands at each end.
            Assert.Equal("F" + Digits(PostNet, "123455") + "F", Heights(Control(BarcodeTypes.PostNet, "12345", false)));
        }

        [Fact]
        public void PlaNetBarHeightsAreInverted()
        {
            string bars = Digits(PostNet, "123456789014").Replace('F', 's').Replace('S', 'F').Replace('s', 'S');
            // PLANET swaps full and short bars in the POSTNET table; digit sum 46 gives check 4.
            Assert.Equal("F" + bars + "F", Heights(Control(BarcodeTypes.PlaNet, "12345678901", false)));
        }

        [Fact]
        public void InvalidTextIsRejected()
        {
            Assert.False(Control(BarcodeTypes.Interl25, "12A4", false).IsBarTextOk);
            // With CalcCheck off ITF-14 needs all 14 digits, and with it on a wrong final digit is
            // rejected.
            Assert.False(Control(BarcodeTypes.ITF14, "1540014128876", false).IsBarTextOk);
            Assert.True(Control(BarcodeTypes.ITF14, "15400141288763", true).IsBarTextOk);
            Assert.False(Control(BarcodeTypes.ITF14, "15400141288764", true).IsBarTextOk);
            Assert.False(Control(BarcodeTypes.Code39, "abc", false).IsBarTextOk);
            Assert.True(Control(BarcodeTypes.Code39Ext, "abc", false).IsBarTextOk);
            // Extended modes cover ASCII only, Codabar needs data between start and stop, POSTNET
            // takes no four-digit text, and MSI takes no empty text.
            Assert.False(Control(BarcodeTypes.Code93Ext, "\u00e9", false).IsBarTextOk);
            Assert.False(Control(BarcodeTypes.Codabar, "AB", false).IsBarTextOk);
            Assert.False(Control(BarcodeTypes.PostNet, "1234", false).IsBarTextOk);
            Assert.False(Control(BarcodeTypes.MSI, "", false).IsBarTextOk);
        }
    }
}
