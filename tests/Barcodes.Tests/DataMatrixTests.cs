/*
 * Saves DataMatrixControl symbols to image files or draws them on a Graphics, then decodes them
 * with ZXing set to Data Matrix only. Tests check the text, the first raw codeword (which shows
 * the latch), the chosen MatrixFormat, computed sizes, exact pixels and error codes. Save writes
 * to a uniquely named temp file and deletes it in finally, even when an assert fails; SaveError
 * and a few tests write fixed names in the working directory.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Barcodes.DataMatrix;
using Xunit;
using ZXing;

public class DataMatrixTests
{
	static DataMatrixControl Control(string data, EncodingModes mode = EncodingModes.eAuto)
	{
		return new DataMatrixControl { DataToEncode = data, EncodingMode = mode };
	}

	static Result Decode(Bitmap bmp)
	{
		var reader = new BarcodeReader();
		reader.Options.PossibleFormats = new List<BarcodeFormat> { BarcodeFormat.DATA_MATRIX };
		reader.Options.TryHarder = true;
		return reader.Decode(bmp);
	}

	static Result Save(DataMatrixControl dm, int cx = 300, int cy = 300, string ext = ".png")
	{
		string file = Path.Combine(Path.GetTempPath(), "dm_" + Guid.NewGuid().ToString("N") + ext);
		try
		{
			Assert.Equal(ErrorCodes.EC_OK, dm.SaveToImageFile(cx, cy, file, 96, Dimensions.dmPixels));
			// The bitmap is disposed before finally runs, so GDI+ has released the file when
			// File.Delete is called.
			using (var bmp = new Bitmap(file))
				return Decode(bmp);
		}
		finally { File.Delete(file); }
	}

	[Fact]
	public void SavedImageDecodes()
	{
		var dm = Control("Hello, Data Matrix 2024!");
		Assert.Equal("Hello, Data Matrix 2024!", Save(dm).Text);
		Assert.True(dm.IsDataToEncodeOk && dm.IsMatrixSizeOk);
	}

	[Fact]
	public void CopiesToClipboard()
	{
		Assert.Equal(ErrorCodes.EC_OK, Control("CLIP").CopyToClipboard(100, 100));
		Assert.True(Clipboard.ContainsImage());
	}

	[Fact]
	public void DrawsToSizeOnGraphicsInAnyPageUnit()
	{
		using (var bmp = new Bitmap(250, 250))
		{
			bmp.SetResolution(254, 254);		// 10 pixels a millimetre
			using (var g = Graphics.FromImage(bmp))
			{
				g.Clear(Color.Gray);
				g.PageUnit = GraphicsUnit.Millimeter;
				// A 20 mm square at (2, 2) mm covers pixels 20 to 219 at 10 pixels a millimetre.
				Assert.Equal(ErrorCodes.EC_OK, Control("ON GRAPHICS").DrawMatrixToSize(2, 2, 20, 20, Dimensions.Millimeters, g));
				Assert.Equal(GraphicsUnit.Millimeter, g.PageUnit);
			}
			Assert.Equal("ON GRAPHICS", Decode(bmp).Text);
			// The pixels just outside the square keep the gray fill, and its corners are white
			// quiet zone, so drawing respects the millimetre page unit exactly.
			Assert.Equal(new[] { Color.Gray, Color.White, Color.White, Color.Gray }.Select(c => c.ToArgb()),
				new[] { bmp.GetPixel(19, 19), bmp.GetPixel(20, 20), bmp.GetPixel(219, 219), bmp.GetPixel(220, 220) }.Select(c => c.ToArgb()));
		}
	}

	[Fact]
	public void TransparentSymbolKeepsAlphaOnlyInPng()
	{
		var dm = Control("SEE THROUGH");
		dm.Transparent = true;
		// JPEG and BMP hold no alpha, and a transparent symbol must still decode in them.
		Assert.Equal("SEE THROUGH", Save(dm, ext: ".jpg").Text);
		Assert.Equal("SEE THROUGH", Save(dm, ext: ".bmp").Text);
		Assert.Equal(ErrorCodes.EC_OK, dm.SaveToImageFile(300, 300, "dm_alpha.png", 96, Dimensions.dmPixels));
		using (var bmp = new Bitmap("dm_alpha.png"))
			Assert.Equal(0, bmp.GetPixel(0, 0).A);
		File.Delete("dm_alpha.png");
	}

	[Fact]
	public void GetMatrixSizeCountsModulesAndQuietZone()
	{
		var dm = Control("123456");		// 10x10 plus a quiet zone of 1 module on each side
		double w, h;
		// 12 modules at 10 mils is 120 mils, or 0.12 inch, on each side, whatever the dpi.
		Assert.Equal(ErrorCodes.EC_OK, dm.GetMatrixSize(10, 300, 300, Dimensions.dmMils, Dimensions.dmInches, out w, out h));
		Assert.Equal(0.12, w, 6);
		Assert.Equal(0.12, h, 6);
		dm.PreferredFormat = PreferredFormats.Size8x18;
		dm.Orientation = Orientations.Degrees90;
		dm.GetMatrixSize(3, 300, 300, Dimensions.dmPixels, Dimensions.dmPixels, out w, out h);
		// 8x18 plus the quiet zone is 10 by 20 modules; turned 90 degrees the width stays 10, so
		// at 3 pixels that gives 30 by 60.
		Assert.Equal(new[] { 30.0, 60.0 }, new[] { w, h });
	}

	[Theory]
	[InlineData(EncodingModes.Ascii, "Ab12", 66)]
	[InlineData(EncodingModes.C40, "AIM C40 \u00c9", 230)]
	[InlineData(EncodingModes.eTEXT, "text mode: ok", 239)]
	[InlineData(EncodingModes.eBASE256, "\u00e9t\u00e9 \u00ff", 231)]
	[InlineData(EncodingModes.eEDIFACT, "EDI:+?'123", 240)]
	[InlineData(EncodingModes.eANSIX12, "X12*AB>CD\r", 238)]
	public void EachModeRoundTripsWithItsLatch(EncodingModes mode, string data, int first)
	{
		Result r = Save(Control(data, mode));
		Assert.Equal(data, r.Text);
		// Data Matrix latch codewords are 230 for C40, 239 for Text, 231 for Base 256, 240 for
		// EDIFACT and 238 for X12; ASCII mode stores 'A' as its value plus one, 66.
		Assert.Equal(first, r.RawBytes[0]);
	}

	[Fact]
	public void AutoModeTakesTheShortestStream()
	{
		var dm = Control("HELLO WORLD HELLO WORLD", EncodingModes.Ascii);
		Assert.Equal(PreferredFormats.Size22x22, dm.MatrixFormat);
		dm.EncodingMode = EncodingModes.eAuto;
		// C40 packs this upper-case text tighter than ASCII, so Auto chooses it (latch 230) and
		// the symbol fits in 18x18.
		Assert.Equal(PreferredFormats.Size18x18, dm.MatrixFormat);
		Assert.Equal(230, Save(dm).RawBytes[0]);
	}

	[Fact]
	public void AutoSizeIsTheSmallestSquareAndPreferredSizesAreKept()
	{
		var dm = Control("0123456789");
		// ASCII mode stores digit pairs as one codeword each, so ten digits fit the 12x12 square.
		Assert.Equal(PreferredFormats.Size12x12, dm.MatrixFormat);
		dm.PreferredFormat = PreferredFormats.Size16x48;
		Assert.Equal("0123456789", Save(dm, 500, 300).Text);
		Assert.Equal(PreferredFormats.Size16x48, dm.MatrixFormat);
	}

	[Fact]
	public void DrawingFollowsAlignmentQuietZoneColoursAndTransparency()
	{
		var dm = Control("12", EncodingModes.Ascii);	// 10x10: dark left column, dark first module of the top row
		dm.QuietZone = false;
		dm.AlignH = Barcodes.DataMatrix.HorizontalAlignment.hRight;
		dm.AlignV = VerticalAlignment.vBottom;
		dm.ForeColor = Color.Red;
		dm.Transparent = true;
		using (var bmp = new Bitmap(200, 100))
		{
			using (var g = Graphics.FromImage(bmp))
				dm.DrawMatrixToSize(0, 0, 200, 100, Dimensions.dmPixels, g);
			// Red at x 100 is the dark top-left module; x 99 lies outside the symbol and stays
			// fully transparent.
			Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(100, 0).ToArgb());
			Assert.Equal(0, bmp.GetPixel(99, 0).A);
			dm.QuietZone = true;
			dm.QuietZoneSize = 2;
			dm.Transparent = false;
			using (var g = Graphics.FromImage(bmp))
				dm.DrawMatrixToSize(0, 0, 200, 100, Dimensions.dmPixels, g);
			// A 14-module span at 7 pixels is 98, so x starts at 102 + 14 = 116 and y at 2 + 14 =
			// 16. Row 15 is quiet zone and (133, 17) is module 2 of the dark-and-light top edge.
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(133, 15).ToArgb());	// 7 pixel modules from 116, 16
			Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(133, 17).ToArgb());
		}
	}

	[Fact]
	public void RotatedSymbolDecodes()
	{
		var dm = Control("TURNED");
		dm.PreferredFormat = PreferredFormats.Size12x26;
		dm.Orientation = Orientations.Degrees270;
		Assert.Equal("TURNED", Save(dm, 200, 400).Text);
	}

	[Fact]
	public void StructuredAppendWritesItsHeader()
	{
		var dm = Control("PART", EncodingModes.Ascii);
		dm.StructuredAppend = true;
		dm.StructuredAppendPos = 2;
		dm.StructuredAppendTotal = 3;
		// 65 * 254 + 67 divided by 254 is 65 remainder 67, which the control writes as 65 + 1 = 66
		// and 67.
		dm.StructuredAppendID = 65 * 254 + 67;	// ID codewords 66 and 67
		// After header codeword 233 comes (position - 1) << 4 | (17 - total): 1 << 4 | 14 for part
		// 2 of 3.
		Assert.Equal(new byte[] { 233, 1 << 4 | 14, 66, 67 }, Save(dm).RawBytes.Take(4));
		dm.StructuredAppendPos = 4;
		// Position 4 is beyond a total of 3.
		Assert.Equal(ErrorCodes.EC_INVALIDARG, dm.SaveToImageFile(300, 300, "sa.png", 96, Dimensions.dmPixels));
	}

	[Fact]
	public void FreezeEncodeAndBeginInitHoldEncodingBack()
	{
		var dm = Control("1");
		dm.FreezeEncode = true;
		dm.DataToEncode = new string('A', 40);
		// While frozen, changing the data does not re-encode, so the format stays at that of "1".
		Assert.Equal(PreferredFormats.Size10x10, dm.MatrixFormat);
		dm.FreezeEncode = false;
		Assert.Equal(PreferredFormats.Size22x22, dm.MatrixFormat);
		dm.BeginInit();
		dm.DataToEncode = "1";
		// BeginInit sets FreezeEncode itself, and EndInit re-encodes with the latest data.
		Assert.True(dm.FreezeEncode);
		Assert.Equal(PreferredFormats.Size22x22, dm.MatrixFormat);
		dm.EndInit();
		Assert.Equal(PreferredFormats.Size10x10, dm.MatrixFormat);
	}

	static ErrorCodes SaveError(DataMatrixControl dm, int cx = 300, string file = "x.png")
	{
		return dm.SaveToImageFile(cx, cx, file, 96, Dimensions.dmPixels);
	}

	[Fact]
	public void DataTheModeCannotEncodeFails()
	{
		var dm = Control("lower case", EncodingModes.eEDIFACT);
		Assert.Equal(ErrorCodes.EC_INVALIDDATATOENCODE, SaveError(dm));
		Assert.False(dm.IsDataToEncodeOk);
		dm = Control("Price 5\u20ac");		// no mode holds characters above 255
		// Deleting first means a leftover file from an earlier run cannot hide whether the failed
		// save wrote one; File.Delete ignores a missing file.
		File.Delete("euro.png");
		Assert.Equal(ErrorCodes.EC_INVALIDDATATOENCODE, SaveError(dm, 300, "euro.png"));
		Assert.False(dm.IsDataToEncodeOk);
		Assert.False(File.Exists("euro.png"));
	}

	[Fact]
	public void PreferredFormatTooSmallFails()
	{
		var dm = Control("TOO LONG FOR 8x18");
		dm.PreferredFormat = PreferredFormats.Size8x18;
		Assert.Equal(ErrorCodes.EC_DATACANTBEPLACED, SaveError(dm));
		Assert.True(dm.IsDataToEncodeOk);
		Assert.False(dm.IsMatrixSizeOk);
		// After a failed placement MatrixFormat reports fAuto even though a preferred size was
		// set, while the data itself still counts as valid.
		Assert.Equal(PreferredFormats.fAuto, dm.MatrixFormat);
	}

	[Fact]
	public void DataLargerThanAnySymbolFails()
	{
		Assert.Equal(ErrorCodes.EC_CANTFINDAUTOMATRIX, SaveError(Control(new string('\u00e9', 1600))));
	}

	[Fact]
	public void UndefinedModeAndFormatFail()
	{
		Assert.Equal(ErrorCodes.EC_INVALIDENCODINGMODE, SaveError(Control("A", (EncodingModes)9)));
		var dm = Control("A");
		dm.PreferredFormat = (PreferredFormats)31;
		Assert.Equal(ErrorCodes.EC_INVALIDPREFFORMAT, SaveError(dm));
	}

	[Fact]
	public void TooSmallImageOrUnknownFileTypeFails()
	{
		// The smallest symbol needs 12 modules with its quiet zone, so 11 pixels cannot give even
		// one pixel a module.
		Assert.Equal(ErrorCodes.EC_INVALIDSIZE, SaveError(Control("123456"), 11));
		Assert.Equal(ErrorCodes.EC_INVALIDARG, SaveError(Control("123456"), 300, "x.xyz"));
	}
}
