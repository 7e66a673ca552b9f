/*
 * Renders linear barcodes and checks them in two ways: reading them back with the ZXing reader, or
 * comparing sampled pixels with the standard module patterns. Control builds a BarcodeControl from
 * a type and text and leaves every other property at its default. SaveAndDecode first asks
 * GetBarcodeWidth for a width at whole-pixel modules, then saves and decodes the image, so each
 * decode test checks rendering as well as encoding. Other tests check validation through
 * IsBarTextOk, MinBarcodeWidth and the returned error codes, along with clipboard copy and drawing
 * on a Graphics in millimetres.
 */
using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Barcodes.Barcode;
using Xunit;

// Mono's Windows Forms clipboard and X11 connection are not safe from several threads at once.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Barcodes.Tests
{
    public class BarcodeEngineTests
    {
        /// <summary>
        /// Runs once, before the class first uses a static. CreateDirectory returns an existing
        /// folder without error, so repeated runs share it, and the GUID file names keep tests from
        /// overwriting each other.
        /// </summary>
        private static readonly string Dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BarcodeEngineTests")).FullName;

        private static BarcodeControl Control(BarcodeTypes type, string text)
        {
            BarcodeControl bc = new BarcodeControl();
            bc.BarType = type;
            bc.BarText = text;
            return bc;
        }

        /// <summary>
        /// Returns null when nothing is found, so a failed read shows up as a mismatch in
        /// Assert.Equal rather than an exception.
        /// </summary>
        private static string Decode(Bitmap bmp, bool gs1 = false)
        {
            ZXing.BarcodeReader reader = new ZXing.BarcodeReader();
            // TryHarder makes the reader search the image more thoroughly.
            reader.Options.TryHarder = true;
            reader.Options.AssumeGS1 = gs1;
            ZXing.Result result = reader.Decode(bmp);
            return result == null ? null : result.Text;
        }

        /// <summary>
        /// Saves as a program would (width measured at 2 pixels a module, 100 pixels high) and decodes.
        /// </summary>
        private static string SaveAndDecode(BarcodeControl bc, string ext = ".png", bool gs1 = false)
        {
            double w;
            // With pixels for both units the dpi arguments do not enter the result, so w is 2 *
            // MinBarcodeWidth (see GetBarcodeWidthRoundsModulesToWholePixels).
            Assert.Equal(ErrorCodes.EC_OK, bc.GetBarcodeWidth(2, 1, 1, Dimensions.dmPixels, Dimensions.dmPixels, out w));
            string file = Path.Combine(Dir, Guid.NewGuid() + ext);
            Assert.Equal(ErrorCodes.EC_OK, bc.SaveToImageFile(w, 100, file, 96, Dimensions.dmPixels));
            // The using block disposes the bitmap, which releases the file that GDI+ keeps open
            // while the Bitmap lives.
            using (Bitmap bmp = new Bitmap(file))
            {
                return Decode(bmp, gs1);
            }
        }

        [Fact]
        public void NewControlSavesReadableBarcode()
        {
            string file = Path.Combine(Dir, "default.bmp");
            // A new control needs no properties set; the fixed name means each run overwrites the
            // previous image.
            Assert.Equal(ErrorCodes.EC_OK, new BarcodeControl().SaveToImageFile(250, 100, file, 96, Dimensions.dmPixels));
            using (Bitmap bmp = new Bitmap(file))
            {
                // EAN-13 0123456789128; ZXing reports a leading 0 as the UPC-A number.
                Assert.Equal("123456789128", Decode(bmp));
            }
        }

        [Fact]
        public void EanAndUpcSymbolsDecodeWithCalculatedCheckDigits()
        {
            // EAN-13 check for 590123412345 with weights 1,3 from the left:
            // 5+27+0+3+2+9+4+3+2+9+4+15 = 83, so the check is 10 - 3 = 7.
            Assert.Equal("5901234123457", SaveAndDecode(Control(BarcodeTypes.EAN13, "590123412345")));
            // EAN-8 weights 3,1 from the left: 27+6+9+8+15+0+21 = 86, so the check is 4.
            Assert.Equal("96385074", SaveAndDecode(Control(BarcodeTypes.EAN8, "9638507")));
            Assert.Equal("036000291452", SaveAndDecode(Control(BarcodeTypes.UPCA, "03600029145")));
            // UPC-E computes its check digit over its UPC-A form 01234500006.
            Assert.Equal("01234565", SaveAndDecode(Control(BarcodeTypes.UPCE, "123456")));
            // Seven digits carry their own number system digit 1; with six, as above, the control
            // uses 0.
            Assert.Equal("16543214", SaveAndDecode(Control(BarcodeTypes.UPCE, "1654321")));
        }

        [Fact]
        public void Code128FamilyDecodes()
        {
            Assert.Equal("Hello, World! 0123456789", SaveAndDecode(Control(BarcodeTypes.Code128, "Hello, World! 0123456789")));
            // Check for the 17 digits with weights 3,1 from the left totals 140, so it is 0; the
            // reader adds the application identifier 00 in front.
            Assert.Equal("00" + "006141411234567890", SaveAndDecode(Control(BarcodeTypes.SSCC18, "00614141123456789")));
            // Thirteen digits with weights 3,1 total 47, so the check is 3; the symbol carries
            // application identifier 01.
            Assert.Equal("0109501101530003", SaveAndDecode(Control(BarcodeTypes.EAN14, "0950110153000")));
        }

        [Fact]
        public void Gs1128SeparatesVariableLengthFieldsWithFnc1()
        {
            // Identifiers 01 and 17 have fixed lengths, so they need no separator; variable-length
            // 10 is followed by another field, so it needs FNC1, and 21 comes last, so it needs
            // none.
            BarcodeControl bc = Control(BarcodeTypes.UCCEAN128, "(01)09501101530003(10)ABC12(17)250101(21)X9");
            // With AssumeGS1 the decoder reports the leading FNC1 as "]C1" and a separating one as GS.
            Assert.Equal("]C1" + "0109501101530003" + "10ABC12\u001d" + "17250101" + "21X9", SaveAndDecode(bc, ".png", true));
            // Identifier 01 takes 14 digits, so 13 makes the text invalid.
            bc.BarText = "(01)0950110153000(10)ABC";
            Assert.False(bc.IsBarTextOk);
        }

        [Fact]
        public void AddOnsDrawTheStandardPatterns()
        {
            BarcodeControl bc = Control(BarcodeTypes.EANAdd2, "12");
            // With no quiet zone and no text, the sampled row holds only modules, starting at the
            // first bar.
            bc.ShowQuietZone = false;
            bc.ShowText = false;
            // 12 mod 4 = 0: digits in sets A, A.
            Assert.Equal("1011" + "0011001" + "01" + "0010011", Modules(bc));
            bc.BarType = BarcodeTypes.EANAdd5;
            bc.BarText = "52495";
            // Check (3 * (5 + 4 + 5) + 9 * (2 + 9)) mod 10 = 1: sets B, A, B, A, A.
            Assert.Equal("1011" + "0111001" + "01" + "0010011" + "01" + "0011101" + "01" + "0001011" + "01" + "0110001", Modules(bc));
        }

        /// <summary>
        /// The symbol at one pixel a module, read along a row: 1 for a bar module.
        /// </summary>
        private static string Modules(BarcodeControl bc)
        {
            string file = Path.Combine(Dir, Guid.NewGuid() + ".png");
            // MinBarcodeWidth is used as the image width in pixels, so each pixel column is one
            // module; row 10 is mid-height of the 20-pixel image.
            Assert.Equal(ErrorCodes.EC_OK, bc.SaveToImageFile(bc.MinBarcodeWidth, 20, file, 96, Dimensions.dmPixels));
            StringBuilder sb = new StringBuilder();
            using (Bitmap bmp = new Bitmap(file))
            {
                for (int x = 0; x < bmp.Width; x++)
                {
                    // Brightness below one half counts as a bar, whatever the anti-aliasing on the
                    // edges.
                    sb.Append(bmp.GetPixel(x, 10).GetBrightness() < 0.5f ? '1' : '0');
                }
            }
            return sb.ToString();
        }

        [Fact]
        public void SavesEveryImageFormat()
        {
            BarcodeControl bc = Control(BarcodeTypes.Code128, "ABC123");
            bc.JPEGQuality = 90;
            foreach (string ext in new[] { ".bmp", ".gif", ".jpg", ".tif" })
            {
                Assert.Equal("ABC123", SaveAndDecode(bc, ext));
            }
            // An unknown extension is rejected as an argument error.
            Assert.Equal(ErrorCodes.EC_INVALIDARG, bc.SaveToImageFile(200, 100, Path.Combine(Dir, "x.xyz"), 96, Dimensions.dmPixels));
            // One pixel narrower than one pixel per module is too small to draw.
            Assert.Equal(ErrorCodes.EC_INVALIDSIZE, bc.SaveToImageFile(bc.MinBarcodeWidth - 1, 100, Path.Combine(Dir, "x.png"), 96, Dimensions.dmPixels));
        }

        [Fact]
        public void CopyToClipboardPutsAnImage()
        {
            Assert.Equal(ErrorCodes.EC_OK, new BarcodeControl().CopyToClipboard(250, 100));
            Assert.True(Clipboard.ContainsImage());
        }

        [Fact]
        public void DrawBarcodeToSizeOnGraphicsInMillimetres()
        {
            BarcodeControl bc = Control(BarcodeTypes.EAN13, "590123412345");
            using (Bitmap bmp = new Bitmap(400, 200))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                double w;
                // Module width is 0.5 mm, and the surface dpi is truncated to int for the
                // conversion.
                Assert.Equal(ErrorCodes.EC_OK, bc.GetBarcodeWidth(0.5, (int)g.DpiX, (int)g.DpiY, Dimensions.dmMM, Dimensions.dmMM, out w));
                // Draws at 10 mm from the top-left corner, 25 mm high.
                Assert.Equal(ErrorCodes.EC_OK, bc.DrawBarcodeToSize(10, 10, w, 25, Dimensions.dmMM, g));
                // Display is the default page unit of a bitmap Graphics, so the drawing must leave
                // the page unit as it was.
                Assert.Equal(GraphicsUnit.Display, g.PageUnit);
                Assert.Equal("5901234123457", Decode(bmp));
            }
        }

        [Fact]
        public void GetBarcodeWidthRoundsModulesToWholePixels()
        {
            BarcodeControl bc = new BarcodeControl();
            double w;
            Assert.Equal(ErrorCodes.EC_OK, bc.GetBarcodeWidth(2, 1, 1, Dimensions.dmPixels, Dimensions.dmPixels, out w));
            Assert.Equal(2 * bc.MinBarcodeWidth, w);
            // 0.5 mm at 96 dpi is 1.89 pixels, drawn as 2.
            Assert.Equal(ErrorCodes.EC_OK, bc.GetBarcodeWidth(0.5, 96, 96, Dimensions.dmMM, Dimensions.dmMM, out w));
            // Two pixels at 96 dpi convert back to 2 * 25.4 / 96 = 0.529 mm a module.
            Assert.Equal(2 * bc.MinBarcodeWidth * 25.4 / 96, w, 6);
            bc.Orientation = Orientations.Degrees90;
            // Turned, the symbol runs along y: 0.01 inch is 3 pixels at 300 dpi (it would be 1 at 96).
            Assert.Equal(ErrorCodes.EC_OK, bc.GetBarcodeWidth(0.01, 96, 300, Dimensions.dmInches, Dimensions.dmInches, out w));
            // At three whole pixels a module, width is exactly 0.01 inch times the module count.
            Assert.Equal(bc.MinBarcodeWidth * 0.01, w, 6);
        }

        [Fact]
        public void TurnedAlignedAndTextOnTopStillDecodes()
        {
            BarcodeControl bc = Control(BarcodeTypes.UPCA, "03600029145");
            bc.Orientation = Orientations.Degrees270;
            bc.BarAlign = BarAlignment.BarLeft;
            bc.TextBottomTop = false;
            bc.TextAlign = TextAlignment.TxtEAN3;
            bc.BarWidthReduction = 20;
            string file = Path.Combine(Dir, Guid.NewGuid() + ".png");
            // Turned 270 degrees, the symbol runs down the image, so the height gets 3 pixels a
            // module and the width becomes bar height.
            Assert.Equal(ErrorCodes.EC_OK, bc.SaveToImageFile(140, 3 * bc.MinBarcodeWidth, file, 96, Dimensions.dmPixels));
            using (Bitmap bmp = new Bitmap(file))
            {
                Assert.Equal("036000291452", Decode(bmp));
            }
        }

        [Fact]
        public void CheckDigitIsVerifiedOrTakenAsGiven()
        {
            // The correct check is 7 (see the EAN-13 trace above), so a final 8 fails
            // verification.
            BarcodeControl bc = Control(BarcodeTypes.EAN13, "5901234123458");
            Assert.False(bc.IsBarTextOk);
            bc.BarText = "5901234123457";
            Assert.True(bc.IsBarTextOk);
            // With CalcCheck off, the last digit is taken as given without verification, and a
            // 12-digit text no longer passes.
            bc.CalcCheck = false;
            bc.BarText = "590123412345";
            Assert.False(bc.IsBarTextOk);
            bc.BarText = "5901234123458";
            Assert.True(bc.IsBarTextOk);
        }

        [Fact]
        public void ForcedCode128SetsRejectCharactersOutsideTheSet()
        {
            BarcodeControl bc = Control(BarcodeTypes.Code128, "12345");
            // Set C encodes digits only in pairs, so an odd count of five fails and six passes.
            bc.Code128CharSet = Code128CharSets.C128C;
            Assert.False(bc.IsBarTextOk);
            bc.BarText = "123456";
            Assert.True(bc.IsBarTextOk);
            // Set A has no lower case and set B has no tab, so each forced set rejects its text.
            bc.Code128CharSet = Code128CharSets.C128A;
            bc.BarText = "abc";
            Assert.False(bc.IsBarTextOk);
            bc.Code128CharSet = Code128CharSets.C128B;
            bc.BarText = "A\tB";
            Assert.False(bc.IsBarTextOk);
        }

        [Fact]
        public void AutoCode128MixesSetsForTheShortestSymbol()
        {
            BarcodeControl bc = Control(BarcodeTypes.Code128, "ab\r\n123456789012x");
            Assert.Equal("ab\r\n123456789012x", SaveAndDecode(bc));
            int auto = bc.MinBarcodeWidth;
            // Set B alone cannot hold the control characters; Auto changes to A for them and takes
            // the twelve digits as six pairs of set C.
            bc.Code128CharSet = Code128CharSets.C128B;
            Assert.False(bc.IsBarTextOk);
            bc.BarText = "ab123456789012x";
            int b = bc.MinBarcodeWidth;
            bc.Code128CharSet = Code128CharSets.C128Auto;
            // A Code 128 character is 11 modules. In set B the twelve digits take 12 characters;
            // Auto takes 6 pairs plus a switch into C and one back for x, 8 in all, so it saves 44
            // modules.
            Assert.Equal(b - 6 * 11 + 2 * 11, bc.MinBarcodeWidth);
            // The \r\n pair adds two characters plus the change to set A, 3 * 11 modules.
            Assert.Equal(bc.MinBarcodeWidth + 3 * 11, auto);
        }

        [Fact]
        public void TextThatCannotBeEncodedIsReported()
        {
            BarcodeControl bc = Control(BarcodeTypes.EAN13, "59012341234A");
            Assert.False(bc.IsBarTextOk);
            // Text that cannot be encoded gives a minimum width of 0, and both saving and
            // measuring report it as an error instead of drawing.
            Assert.Equal(0, bc.MinBarcodeWidth);
            Assert.Equal(ErrorCodes.EC_INVALIDDATATOENCODE, bc.SaveToImageFile(250, 100, Path.Combine(Dir, "x.png"), 96, Dimensions.dmPixels));
            double w;
            Assert.Equal(ErrorCodes.EC_INVALIDDATATOENCODE, bc.GetBarcodeWidth(2, 1, 1, Dimensions.dmPixels, Dimensions.dmPixels, out w));
        }
    }
}
