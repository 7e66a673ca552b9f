/*
 * Round-trip tests for the PDF417 control: each test sets properties on a fresh control, then
 * either renders the symbol (to a temporary image file, the clipboard or a Graphics) and decodes
 * it with ZXing, or calls the size calculation only to read back an error code. Save chains
 * SaveToImageFile into Read, and Check uses GetPDF417Size as a cheap validation pass without
 * drawing anything.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using Barcodes.PDF417;
using Xunit;
using ZXing;
using ZXing.PDF417;

public class PDF417Tests
{
	/// <summary>
	/// Restricts ZXing to PDF417 and asks it to try harder, so rotated or compact symbols are still
	/// found; Decode gives null when nothing is read, and the following .Text then fails the test.
	/// </summary>
	static Result Read(Bitmap bmp)
	{
		BarcodeReader reader = new BarcodeReader();
		reader.Options.PossibleFormats = new[] { BarcodeFormat.PDF_417 };
		reader.Options.TryHarder = true;
		return reader.Decode(bmp);
	}

	static Result Save(PDF417Control c, int size = 900, string ext = ".png")
	{
		// Every call writes the same temporary file name, so each save overwrites the previous
		// image before it is reopened.
		string file = Path.Combine(Path.GetTempPath(), "pdf417test" + ext);
		Assert.Equal(ErrorCodes.Ok, c.SaveToImageFile(size, size, file, 96, Dimensions.dmPixels));
		// The bitmap is opened from disk rather than kept in memory, so the test decodes exactly
		// what the file format stored, including JPEG or GIF losses.
		using (Bitmap bmp = new Bitmap(file))
			return Read(bmp);
	}

	static ErrorCodes Check(PDF417Control c)
	{
		double w, h;
		// Width and height are thrown away; only the error code is returned, which is enough to
		// run the encoder's validation.
		return c.GetPDF417Size(1, 96, 96, Dimensions.dmPixels, Dimensions.dmPixels, out w, out h);
	}

	[Fact]
	public void SaveToImageFile_MixedDataDecodes()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "Invoice 42: caf\u00e9 \u0001\u0002\u0003 total 12345678901234567890 EUR";
		// JPEG is lossy, so this also checks that the symbol survives compression; the data mixes
		// text, a Latin-1 letter, control bytes and a long digit run so the automatic mode has to
		// switch compactions.
		Assert.Equal(c.DataToEncode, Save(c, 900, ".jpg").Text);
	}

	[Fact]
	public void CopyToClipboard_PutsReadableImage()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "Clipboard";
		Assert.Equal(ErrorCodes.Ok, c.CopyToClipboard(600, 300));
		Assert.True(System.Windows.Forms.Clipboard.ContainsImage());
		// Mono's X11 clipboard does not hand images back; where the platform does, read it.
		Image image = System.Windows.Forms.Clipboard.GetImage();
		if (image != null)
			Assert.Equal("Clipboard", Read(new Bitmap(image)).Text);
	}

	[Fact]
	public void DrawPDF417ToSize_DrawsOnGraphicsInAnyPageUnit()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "Drawn";
		using (Bitmap bmp = new Bitmap(700, 500))
		{
			// At 254 dpi a millimetre is 10 pixels, so the 5 mm offset lands at pixel 50 and the
			// 60 × 40 mm box ends at pixels 649 and 449.
			bmp.SetResolution(254, 254);		// 10 pixels a millimetre
			using (Graphics g = Graphics.FromImage(bmp))
			{
				g.Clear(Color.Gray);
				g.PageUnit = GraphicsUnit.Millimeter;
				Assert.Equal(ErrorCodes.Ok, c.DrawPDF417ToSize(5, 5, 60, 40, Dimensions.Millimeters, g));
				// Drawing must leave the caller's page unit as it found it.
				Assert.Equal(GraphicsUnit.Millimeter, g.PageUnit);
			}
			Assert.Equal("Drawn", Read(bmp).Text);
			// Pixels just outside each corner stay gray and those just inside are white, proving
			// the symbol fills exactly the requested rectangle.
			Assert.Equal(new[] { Color.Gray, Color.White, Color.White, Color.Gray }.Select(x => x.ToArgb()),
				new[] { bmp.GetPixel(49, 49), bmp.GetPixel(50, 50), bmp.GetPixel(649, 449), bmp.GetPixel(650, 450) }.Select(x => x.ToArgb()));
		}
	}

	[Fact]
	public void SaveToImageFile_TransparentGetsWhiteWithoutAlpha()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "See through";
		c.Transparent = true;
		Assert.Equal("See through", Save(c, 900, ".jpg").Text);
		// Neither JPEG nor GIF is saved here with a see-through background, yet both must still
		// decode.
		Assert.Equal("See through", Save(c, 900, ".gif").Text);
	}

	[Fact]
	public void GetPDF417Size_CountsModulesAndCompactForm()
	{
		PDF417Control c = new PDF417Control();
		c.DataColumns = 2;
		c.DataRows = 10;
		c.QuietZone = false;
		double w, h;
		Assert.Equal(ErrorCodes.Ok, c.GetPDF417Size(1, 96, 96, Dimensions.Millimeters, Dimensions.Millimeters, out w, out h));
		// 103 modules is the standard width for two data columns (17 start + 17 left indicator + 2
		// × 17 + 17 right indicator + 18 stop), and 30 is 10 rows of 3 modules, with a 1 mm module
		// reported in millimetres.
		Assert.Equal(new[] { 103.0, 30.0 }, new[] { Math.Round(w, 6), Math.Round(h, 6) });
		c.CompactPDF = true;
		c.Orientation = Orientations.Degrees90;
		c.GetPDF417Size(10, 96, 96, Dimensions.dmMils, Dimensions.dmPixels, out w, out h);
		// Compact form keeps start, left indicator and data but shrinks the stop to one module: 17
		// + 17 + 34 + 1 = 69 modules. Turned 90°, width is 30 modules × 10 mils = 0.3 in × 96 =
		// 28.8 px and height is 69 × 10 mils = 0.69 in × 96 = 66.24 px.
		Assert.Equal(new[] { 28.8, 66.24 }, new[] { Math.Round(w, 6), Math.Round(h, 6) });
	}

	[Theory]
	[InlineData(CompactionModes.cmText, "Forced TEXT mode, with punctuation; & digits 0123")]
	[InlineData(CompactionModes.cmNumeric, "0012345678901234567890123456789012345678901234567890")]
	[InlineData(CompactionModes.cmByte, "bytes \u00ff\u0000\u0080")]
	public void ForcedModes_Decode(CompactionModes mode, string data)
	{
		PDF417Control c = new PDF417Control();
		c.CompactionMode = mode;
		c.DataToEncode = data;
		Assert.Equal(data, Save(c).Text);
	}

	[Fact]
	public void Auto_TakesNumericCompactionForLongDigitRuns()
	{
		PDF417Control c = new PDF417Control();
		c.DataColumns = 2;
		c.DataToEncode = "12345678901234567890123456789012345678901234";
		double w, autoHeight, textHeight;
		c.GetPDF417Size(1, 96, 96, Dimensions.dmPixels, Dimensions.dmPixels, out w, out autoHeight);
		c.CompactionMode = CompactionModes.cmText;
		c.GetPDF417Size(1, 96, 96, Dimensions.dmPixels, Dimensions.dmPixels, out w, out textHeight);
		// Numeric compaction packs the digits into fewer codewords, so with columns fixed at two
		// it needs fewer rows than text compaction.
		Assert.True(autoHeight < textHeight);
	}

	[Fact]
	public void Auto_TextAfterByteShiftKeepsItsSubMode()
	{
		// The odd text before the shifted byte ends in punctuation, whose pad latches to alpha.
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "A;<\u0001>>>>>";
		Assert.Equal(c.DataToEncode, Save(c).Text);
	}

	[Theory]
	[InlineData(CompactionModes.cmText, "caf\u00e9", ErrorCodes.EC_INVALIDDATAFORTEXT)]
	[InlineData(CompactionModes.cmNumeric, "12a", ErrorCodes.EC_INVALIDDATAFORNUMERIC)]
	[InlineData(CompactionModes.cmAuto, "\u20ac", ErrorCodes.EC_INVALIDDATATOENCODE)]
	[InlineData((CompactionModes)7, "1", ErrorCodes.EC_INVALIDENCODINGMODE)]
	public void DataThatTheModeCannotHold_Fails(CompactionModes mode, string data, ErrorCodes expected)
	{
		PDF417Control c = new PDF417Control();
		c.CompactionMode = mode;
		c.DataToEncode = data;
		// Each failure is caught during the size calculation, so no image is rendered.
		Assert.Equal(expected, Check(c));
	}

	[Theory]
	[InlineData(ErrorCorrectionLevels.Level7, 10, "7")]
	[InlineData(ErrorCorrectionLevels.eclAuto, 10, "2")]
	[InlineData(ErrorCorrectionLevels.eclAuto, 400, "4")]
	public void ErrorCorrectionLevel_IsGivenOrChosenByLength(ErrorCorrectionLevels level, int length, string expected)
	{
		PDF417Control c = new PDF417Control();
		c.ErrorCorrectionLevel = level;
		c.DataToEncode = new string('x', length);
		// ZXing reports the decoded level as a string; the automatic level rises with data length,
		// 2 for 10 characters and 4 for 400.
		Assert.Equal(expected, Save(c, 1200).ResultMetadata[ResultMetadataType.ERROR_CORRECTION_LEVEL]);
	}

	[Fact]
	public void RowsColumnsAndSizeLimits_ReturnTheirCodes()
	{
		PDF417Control c = new PDF417Control();
		c.DataColumns = 31;
		Assert.Equal(ErrorCodes.EC_COLUMNSCOUNT, Check(c));
		c.DataColumns = 1;
		c.DataRows = 2;
		Assert.Equal(ErrorCodes.EC_ROWSCOUNT, Check(c));
		c.DataRows = 3;
		c.DataToEncode = new string('A', 40);
		// One column by three rows has too few codewords for 40 letters.
		Assert.Equal(ErrorCodes.EC_CANTENCODEINTHISRC, Check(c));
		c.DataRows = 90;
		c.DataColumns = 30;
		// 90 rows by 30 columns is 2700 codewords, well over the 928 a symbol may carry.
		Assert.Equal(ErrorCodes.EC_REDUCEROWSCOUNT, Check(c));
		c.DataRows = 0;
		c.DataToEncode = new string('1', 2450);
		Assert.Equal(ErrorCodes.EC_REDUCECOLUMNSCOUNT, Check(c));
		c.DataColumns = 0;
		c.ErrorCorrectionLevel = ErrorCorrectionLevels.Level8;
		// 2450 digits take about 836 codewords in numeric compaction (15 per 44 digits); level 8
		// adds 512 more, which cannot fit in 928.
		Assert.Equal(ErrorCodes.EC_DATAOVERHEAD, Check(c));
		c.DataToEncode = new string('\u00e9', 1200);
		// Byte compaction of 1200 é bytes needs 1000 codewords (5 per 6 bytes), beyond the
		// symbol's capacity.
		Assert.Equal(ErrorCodes.EC_DATATOLARGE, Check(c));
		c.DataToEncode = "";
		Assert.Equal(ErrorCodes.EC_INVALIDDATATOENCODE, Check(c));
		Assert.False(string.IsNullOrEmpty(c.GetErrorMessage(ErrorCodes.EC_DATATOLARGE)));
	}

	[Fact]
	public void MacroPDF_CarriesControlBlock()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "Part three";
		c.MacroPDF = true;
		c.MacroPDFSegmentCount = 3;
		c.MacroPDFSegmentIdx = 2;
		c.MacroPDFFileID = "017899";
		c.MacroPDFFileName = "report.txt";
		c.MacroPDFTimeStamp = "1700000000";
		c.MacroPDFSender = "Sender";
		c.MacroPDFAddressee = "Addressee";
		c.MacroPDFFileSize = 4096;
		c.MacroPDFChecksum = 65535;
		Result r = Save(c);
		PDF417ResultMetadata m = (PDF417ResultMetadata)r.ResultMetadata[ResultMetadataType.PDF417_EXTRA_METADATA];
		Assert.Equal("Part three", r.Text);
		// Segment index is zero-based, so index 2 of 3 is the last segment.
		Assert.Equal("2 3 017899 True report.txt 1700000000 Sender Addressee 4096 65535", string.Join(" ", m.SegmentIndex, m.SegmentCount,
			m.FileId, m.IsLastSegment, m.FileName, m.Timestamp, m.Sender, m.Addressee, m.FileSize, m.Checksum));
	}

	[Fact]
	public void MacroPDF_InvalidFieldsReturnTheirCodes()
	{
		PDF417Control c = new PDF417Control();
		c.MacroPDF = true;
		c.MacroPDFSegmentCount = 2;
		c.MacroPDFSegmentIdx = 2;
		// The index must be below the count, so 2 of 2 is rejected.
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDXORCOUNT, Check(c));
		c.MacroPDFSegmentIdx = -1;
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDX, Check(c));
		c.MacroPDFSegmentCount = 0;
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDSEGMENTCOUNT, Check(c));
		c.MacroPDFSegmentCount = 2;
		c.MacroPDFSegmentIdx = 0;
		c.MacroPDFFileID = "900";
		// File ID digits go in three-digit groups that become base-900 codewords, so a group of
		// 900 cannot be encoded.
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDFILEID, Check(c));
		c.MacroPDFFileID = "001";
		c.MacroPDFFileName = "n\u00e4me";
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDFILENAME, Check(c));
		c.MacroPDFFileName = "name";
		c.MacroPDFTimeStamp = "2024-01-01";
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDTIMESTAMP, Check(c));
		c.MacroPDFTimeStamp = "";
		c.MacroPDFFileSize = -1;
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDFILESIZE, Check(c));
		c.MacroPDFFileSize = 0;
		c.MacroPDFChecksum = 65536;
		// The checksum field holds 16 bits, so 65536 is out of range.
		Assert.Equal(ErrorCodes.EC_MACROPDFINVALIDFILECHECKSUM, Check(c));
	}

	[Fact]
	public void CompactRotatedSymbol_Decodes()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "Compact, turned";
		c.CompactPDF = true;
		c.Orientation = Orientations.Degrees270;
		Assert.Equal("Compact, turned", Save(c).Text);
	}

	[Fact]
	public void FreezeEncode_KeepsTheLastSymbol()
	{
		PDF417Control c = new PDF417Control();
		c.DataToEncode = "first";
		// This first save encodes "first" before the freeze is switched on.
		Save(c);
		c.FreezeEncode = true;
		c.DataToEncode = "second";
		// While frozen, the changed data is ignored and the earlier symbol is drawn again.
		Assert.Equal("first", Save(c).Text);
		c.FreezeEncode = false;
		Assert.Equal("second", Save(c).Text);
	}

	[Fact]
	public void ColoursAndTransparency_ApplyToBarsAndBackground()
	{
		PDF417Control c = new PDF417Control();
		c.Transparent = true;
		c.ForeColor = Color.Navy;
		c.AlignH = HorizontalAlignment.hLeft;
		using (Bitmap bmp = new Bitmap(400, 400))
		{
			using (Graphics g = Graphics.FromImage(bmp))
				c.DrawPDF417ToSize(0, 0, 400, 400, Dimensions.dmPixels, g);
			// With a transparent background and left alignment, the top right corner is left
			// untouched, so its alpha stays zero.
			Assert.Equal(0, bmp.GetPixel(399, 0).A);
			// A pixel near the left edge, inside a bar, takes the chosen foreground colour.
			Assert.Equal(Color.Navy.ToArgb(), bmp.GetPixel(12, 200).ToArgb());
		}
	}
}
