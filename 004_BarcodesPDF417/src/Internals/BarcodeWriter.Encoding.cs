#region Using Directives
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

using Barcodes.PDF417;
#endregion

namespace Barcodes.PDF417.Internals
{
	internal sealed partial class BarcodeWriter
	{
		/// <summary>
		/// Row elements carry a marker bit above their modules: start and codewords are 17
		/// modules, the stop pattern 18, and the stop of a compact symbol one bar.
		/// </summary>
		private const int StartPattern = 0x3FEA8;
		private const int StopPattern = 0x7FA29;
		private const int CompactStop = 3;

		private bool			myQuietZone;
		private double			myY2XRatio;
		private bool			myTransparent;
		private bool			myMacroPDF;
		private int				myMacroSegmentCount;
		private int				myMacroSegmentIdx;
		private string			myMacroFileID;
		private string			myMacroFileName;
		private string			myMacroTimeStamp;
		private string			myMacroSender;
		private string			myMacroAddressee;
		private int				myMacroFileSize;
		private int				myMacroChecksum;
		private int				myJPEGQuality;
		private bool			myFreezeEncode;

		/// <summary>
		/// Defaults of the settings the constructor does not set.
		/// </summary>
		private void Initialize()
		{
			myQuietZone = true;
			myY2XRatio = 3.0;
			myMacroSegmentCount = 1;
			myMacroFileID = "000";
			myJPEGQuality = 100;
		}

		internal string DataToEncode
		{
			get { return myMessageToEncode; }
			set { myMessageToEncode = value; myEncoded = false; }
		}

		internal CompactionModes CompactionMode
		{
			get { return myCompactionMode; }
			set { myCompactionMode = value; myEncoded = false; }
		}

		internal ErrorCorrectionLevels ErrorCorrectionLevel
		{
			get { return myErrorCorLev; }
			set { myErrorCorLev = value; myEncoded = false; }
		}

		internal int DataColumns
		{
			get { return myColumns; }
			set { myColumns = (short)value; myEncoded = false; }
		}

		internal int DataRows
		{
			get { return myRows; }
			set { myRows = (short)value; myEncoded = false; }
		}

		internal bool CompactPDF
		{
			get { return myTruncated; }
			set { myTruncated = value; myEncoded = false; }
		}

		internal bool QuietZone
		{
			get { return myQuietZone; }
			set { myQuietZone = value; }
		}

		internal double Y2XRatio
		{
			get { return myY2XRatio; }
			set { myY2XRatio = value; myEncoded = false; }
		}

		internal Orientations Orientation
		{
			get { return myOrientation; }
			set { myOrientation = value; }
		}

		internal bool Transparent
		{
			get { return myTransparent; }
			set { myTransparent = value; }
		}

		/// <summary>
		/// The colour that fills the background, drawn with mySolidBrushBC, which the
		/// constructor builds from myColorToFill.
		/// </summary>
		internal Color BackColor
		{
			get { return myColorToFill; }
			set { myColorToFill = value; mySolidBrushBC.Color = value; }
		}

		/// <summary>
		/// The colour of the bars, drawn with mySolidBrushC, which the constructor builds from
		/// myForeColor.
		/// </summary>
		internal Color ForeColor
		{
			get { return myForeColor; }
			set { myForeColor = value; mySolidBrushC.Color = value; }
		}

		internal HorizontalAlignment AlignH
		{
			get { return myHorAlign; }
			set { myHorAlign = value; }
		}

		internal VerticalAlignment AlignV
		{
			get { return myVerAlign; }
			set { myVerAlign = value; }
		}

		internal bool MacroPDF
		{
			get { return myMacroPDF; }
			set { myMacroPDF = value; myEncoded = false; }
		}

		internal int MacroPDFSegmentCount
		{
			get { return myMacroSegmentCount; }
			set { myMacroSegmentCount = value; myEncoded = false; }
		}

		internal int MacroPDFSegmentIdx
		{
			get { return myMacroSegmentIdx; }
			set { myMacroSegmentIdx = value; myEncoded = false; }
		}

		internal string MacroPDFFileID
		{
			get { return myMacroFileID; }
			set { myMacroFileID = value; myEncoded = false; }
		}

		internal string MacroPDFFileName
		{
			get { return myMacroFileName; }
			set { myMacroFileName = value; myEncoded = false; }
		}

		internal string MacroPDFTimeStamp
		{
			get { return myMacroTimeStamp; }
			set { myMacroTimeStamp = value; myEncoded = false; }
		}

		internal string MacroPDFSender
		{
			get { return myMacroSender; }
			set { myMacroSender = value; myEncoded = false; }
		}

		internal string MacroPDFAddressee
		{
			get { return myMacroAddressee; }
			set { myMacroAddressee = value; myEncoded = false; }
		}

		internal int MacroPDFFileSize
		{
			get { return myMacroFileSize; }
			set { myMacroFileSize = value; myEncoded = false; }
		}

		internal int MacroPDFChecksum
		{
			get { return myMacroChecksum; }
			set { myMacroChecksum = value; myEncoded = false; }
		}

		internal int JPEGQuality
		{
			get { return myJPEGQuality; }
			set { myJPEGQuality = value; }
		}

		/// <summary>
		/// While set, setting changes do not encode again; the last symbol is drawn.
		/// </summary>
		internal bool FreezeEncode
		{
			get { return myFreezeEncode; }
			set { myFreezeEncode = value; }
		}

		/// <summary>
		/// Encodes when a setting changed (unless frozen with a symbol to show) and returns the
		/// result of the last encoding.
		/// </summary>
		private ErrorCodes Prepare()
		{
			if (!myEncoded && (!myFreezeEncode || myClusters.Count == 0))
			{
				myEC_LastError = Encode();
				myEncoded = true;
			}
			return myEC_LastError;
		}

		/// <summary>
		/// Builds the symbol's rows into myClusters: length descriptor, data, pad codewords, Macro
		/// PDF417 control block and Reed-Solomon codewords, laid out with row indicators.
		/// </summary>
		private ErrorCodes Encode()
		{
			myClusters.Clear();
			CodewordList data = new CodewordList(1000);
			CodewordList macro = new CodewordList(100);
			ErrorCodes ec = mySymbolEncoder.Encode(myMessageToEncode, myCompactionMode, data);
			if (ec == ErrorCodes.Ok && myMacroPDF)
				ec = mySymbolEncoder.EncodeMacro(macro, myMacroSegmentCount, myMacroSegmentIdx, myMacroFileID, myMacroFileName,
					myMacroTimeStamp, myMacroSender, myMacroAddressee, myMacroFileSize, myMacroChecksum);
			if (ec != ErrorCodes.Ok)
				return ec;
			int n = data.Count + macro.Count + 1;
			if (n > 926)
				return ErrorCodes.EC_DATATOLARGE;
			int level = (int)myErrorCorLev;
			if (myErrorCorLev == ErrorCorrectionLevels.eclAuto)
			{
				// The levels the standard recommends for the count of data codewords.
				level = n <= 40 ? 2 : n <= 160 ? 3 : n <= 320 ? 4 : 5;
				while (n + (2 << level) > 928)
					level--;
			}
			else if (level < 0 || level > 8)
				return ErrorCodes.EC_INVALIDARG;
			int k = 2 << level;
			if (n + k > 928)
				return ErrorCodes.EC_DATAOVERHEAD;
			if (myColumns < 0 || myColumns > 30)
				return ErrorCodes.EC_COLUMNSCOUNT;
			if (myRows < 0 || myRows > 90 || myRows > 0 && myRows < 3)
				return ErrorCodes.EC_ROWSCOUNT;
			if (!(myY2XRatio > 0))
				return ErrorCodes.EC_INVALIDARG;
			int cols = myColumns, rows = myRows;
			if (cols == 0 && rows == 0)
			{
				// The column count whose symbol is nearest twice as wide as high.
				double best = double.MaxValue;
				for (int c = 1; c <= 30; c++)
				{
					int r = Math.Max(3, (n + k + c - 1) / c);
					double d = Math.Abs(Math.Log(((myTruncated ? 35 : 69) + 17 * c) / (2 * r * myY2XRatio)));
					if (r <= 90 && r * c <= 928 && d < best)
					{
						best = d;
						cols = c;
						rows = r;
					}
				}
				if (cols == 0)
					return ErrorCodes.EC_COLUMNSANDROWS0;
			}
			else if (rows == 0)
				rows = Math.Max(3, (n + k + cols - 1) / cols);
			else if (cols == 0)
				cols = (n + k + rows - 1) / rows;
			if (rows > 90 || cols > 30 || rows * cols < n + k)
				return ErrorCodes.EC_CANTENCODEINTHISRC;
			if (rows * cols > 928)
				return myRows == 0 ? ErrorCodes.EC_REDUCECOLUMNSCOUNT : ErrorCodes.EC_REDUCEROWSCOUNT;

			int m = rows * cols - k;
			int[] cw = new int[rows * cols];
			cw[0] = m;
			for (int i = 1; i < m; i++)
				cw[i] = TextCompactionLatch;
			for (int i = 0; i < data.Count; i++)
				cw[1 + i] = ((CodewordEntry)data[i]).Codeword;
			for (int i = 0; i < macro.Count; i++)
				cw[m - macro.Count + i] = ((CodewordEntry)macro[i]).Codeword;
			ReedSolomon(cw, m, k);

			for (int r = 0; r < rows; r++)
			{
				int cluster = r % 3, b = 30 * (r / 3);
				int[] indicators = { b + (rows - 1) / 3, b + level * 3 + (rows - 1) % 3, b + cols - 1 };
				PatternList row = new PatternList(cols + 4);
				row.Add(StartPattern);
				row.Add(0x20000 | myCodewordTables.Pattern(cluster, indicators[cluster]));
				for (int c = 0; c < cols; c++)
					row.Add(0x20000 | myCodewordTables.Pattern(cluster, cw[r * cols + c]));
				if (!myTruncated)
					row.Add(0x20000 | myCodewordTables.Pattern(cluster, indicators[(cluster + 2) % 3]));
				row.Add(myTruncated ? CompactStop : StopPattern);
				myClusters.Add(row);
			}
			return ErrorCodes.Ok;
		}

		/// <summary>
		/// Appends k error correction codewords over GF(929) with the generator polynomial
		/// (x - 3)(x - 3^2)...(x - 3^k).
		/// </summary>
		private static void ReedSolomon(int[] cw, int m, int k)
		{
			int[] a = new int[k + 1];
			a[0] = 1;
			for (int j = 1, p = 3; j <= k; j++, p = p * 3 % 929)
				for (int i = j; i >= 0; i--)
					a[i] = ((i > 0 ? a[i - 1] : 0) + 929 - p * a[i] % 929) % 929;
			int[] e = new int[k];
			for (int i = 0; i < m; i++)
			{
				int t = (cw[i] + e[k - 1]) % 929;
				for (int j = k - 1; j > 0; j--)
					e[j] = (e[j - 1] + 929 - t * a[j] % 929) % 929;
				e[0] = (929 - t * a[0] % 929) % 929;
			}
			for (int j = 0; j < k; j++)
				cw[m + j] = (929 - e[k - 1 - j]) % 929;
		}

		/// <summary>
		/// Draws the symbol into rect, as large as whole pixels per module allow, rotated and
		/// aligned as set, on the back colour unless transparent. A bitmap that loses its alpha
		/// (keepAlpha false) gets white behind a transparent symbol.
		/// </summary>
		private ErrorCodes Render(Graphics g, RectangleF rect, bool keepAlpha = true)
		{
			ErrorCodes ec = Prepare();
			if (myTransparent && !keepAlpha)
				g.Clear(Color.White);
			if (!myTransparent)
				g.FillRectangle(mySolidBrushBC, rect);
			if (ec != ErrorCodes.Ok)
				return ec;
			int q = myQuietZone ? 2 : 0, w = 2 * q;
			foreach (int e in (PatternList)myClusters[0])
				w += Width(e);
			double h = myClusters.Count * myY2XRatio + 2 * q;
			bool turned = myOrientation == Orientations.Degrees90 || myOrientation == Orientations.Degrees270;
			double fw = turned ? h : w, fh = turned ? w : h;
			double x = Math.Min(rect.Width / fw, rect.Height / fh);
			if (x >= 1)
				x = Math.Floor(x);
			double left = rect.X + Math.Floor((rect.Width - fw * x) * (int)myHorAlign / 2);
			double top = rect.Y + Math.Floor((rect.Height - fh * x) * (int)myVerAlign / 2);
			GraphicsState state = g.Save();
			g.TranslateTransform((float)(left + fw * x / 2), (float)(top + fh * x / 2));
			g.RotateTransform((float)myOrientation);
			for (int r = 0; r < myClusters.Count; r++)
			{
				int mod = q;
				float y = (float)((q + r * myY2XRatio - h / 2) * x);
				foreach (int e in (PatternList)myClusters[r])
					for (int b = Width(e) - 1; b >= 0; b--, mod++)
						if ((e >> b & 1) != 0)
						{
							int run = 1;
							while (b - run >= 0 && (e >> (b - run) & 1) != 0)
								run++;
							g.FillRectangle(mySolidBrushC, (float)((mod - w / 2.0) * x), y, (float)(run * x), (float)(myY2XRatio * x));
							b -= run - 1;
							mod += run - 1;
						}
			}
			g.Restore(state);
			return ErrorCodes.Ok;
		}

		private static int Width(int element)
		{
			int w = 0;
			while (element >> (w + 1) != 0)
				w++;
			return w;
		}

		/// <summary>
		/// A length in the given unit, in inches; pixels are converted with res dots per inch.
		/// </summary>
		private static double Inches(double v, Dimensions dm, double res)
		{
			switch (dm)
			{
				case Dimensions.dmMils: return v / 1000;
				case Dimensions.Millimeters: return v / PIXELS_MILS;
				case Dimensions.dmPixels: return v / res;
			}
			return v;
		}

		/// <summary>
		/// Paints the control: the symbol, or the message of the error that stops it.
		/// </summary>
		internal void Paint(Graphics g, Rectangle rect)
		{
			ErrorCodes ec = Render(g, rect);
			if (ec != ErrorCodes.Ok)
				g.DrawString(GetErrorMessage(ec), SystemFonts.DefaultFont, mySolidBrushC, rect);
		}

		/// <summary>
		/// Saves a cx by cy image (in dm units at lRes dots per inch); the file's extension gives
		/// the format: bmp, png, gif, tif or jpg (with the JPEG quality).
		/// </summary>
		internal ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm)
		{
			int w = (int)Math.Round(Inches(cx, dm, lRes) * lRes), h = (int)Math.Round(Inches(cy, dm, lRes) * lRes);
			string ext = System.IO.Path.GetExtension(sFileName ?? "").ToLowerInvariant();
			ImageFormat format = ext == ".bmp" ? ImageFormat.Bmp : ext == ".png" ? ImageFormat.Png : ext == ".gif" ? ImageFormat.Gif
				: ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : null;
			if (w <= 0 || h <= 0 || lRes <= 0 || format == null)
				return ErrorCodes.EC_INVALIDARG;
			try
			{
				using (Bitmap bmp = new Bitmap(w, h))
				{
					bmp.SetResolution(lRes, lRes);
					ErrorCodes ec;
					using (Graphics g = Graphics.FromImage(bmp))
						ec = Render(g, new RectangleF(0, 0, w, h), format == ImageFormat.Png);
					if (ec != ErrorCodes.Ok)
						return ec;
					if (format != ImageFormat.Jpeg)
						bmp.Save(sFileName, format);
					else
					{
						EncoderParameters ep = new EncoderParameters(1);
						ep.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)myJPEGQuality);
						foreach (ImageCodecInfo codec in ImageCodecInfo.GetImageEncoders())
							if (codec.FormatID == ImageFormat.Jpeg.Guid)
								bmp.Save(sFileName, codec, ep);
					}
				}
				return ErrorCodes.Ok;
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;
			}
		}

		/// <summary>
		/// Puts a cx by cy pixel image of the symbol on the clipboard. The image is kept in
		/// myBitmap, as a clipboard may read it later, and replaced by the next copy.
		/// </summary>
		internal ErrorCodes CopyToClipboard(int cx, int cy)
		{
			if (cx <= 0 || cy <= 0)
				return ErrorCodes.EC_INVALIDARG;
			try
			{
				Bitmap bmp = new Bitmap(cx, cy);
				ErrorCodes ec;
				using (Graphics g = Graphics.FromImage(bmp))
					ec = Render(g, new RectangleF(0, 0, cx, cy), false);
				if (ec != ErrorCodes.Ok)
					return ec;
				System.Windows.Forms.Clipboard.SetImage(bmp);
				if (myBitmap != null)
					myBitmap.Dispose();
				myBitmap = bmp;
				return ec;
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;
			}
		}

		internal ErrorCodes DrawPDF417ToSize(double x, double y, double cx, double cy, Dimensions dm, IntPtr hDC)
		{
			try
			{
				using (Graphics g = Graphics.FromHdc(hDC))
					return DrawPDF417ToSize(x, y, cx, cy, dm, g);
			}
			catch (Exception)
			{
				return ErrorCodes.EC_FAIL;
			}
		}

		/// <summary>
		/// Draws the symbol into the area at x, y of size cx by cy, in dm units of the device. It draws
		/// in pixels whatever the page unit of gr, which is restored afterwards.
		/// </summary>
		internal ErrorCodes DrawPDF417ToSize(double x, double y, double cx, double cy, Dimensions dm, Graphics gr)
		{
			if (gr == null || cx <= 0 || cy <= 0)
				return ErrorCodes.EC_INVALIDARG;
			GraphicsUnit unit = gr.PageUnit;
			float scale = gr.PageScale;
			try
			{
				gr.PageUnit = GraphicsUnit.Pixel;
				gr.PageScale = 1;
				return Render(gr, new RectangleF((float)(Inches(x, dm, gr.DpiX) * gr.DpiX), (float)(Inches(y, dm, gr.DpiY) * gr.DpiY),
					(float)(Inches(cx, dm, gr.DpiX) * gr.DpiX), (float)(Inches(cy, dm, gr.DpiY) * gr.DpiY)));
			}
			finally
			{
				gr.PageUnit = unit;
				gr.PageScale = scale;
			}
		}

		/// <summary>
		/// The size of the symbol with modules xDim wide (in dmIn), in dmOut; pixels use xRes
		/// across and yRes down.
		/// </summary>
		internal ErrorCodes GetPDF417Size(double xDim, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double width, out double height)
		{
			width = height = 0;
			if (xDim <= 0 || xRes <= 0 || yRes <= 0)
				return ErrorCodes.EC_INVALIDARG;
			ErrorCodes ec = Prepare();
			if (ec != ErrorCodes.Ok)
				return ec;
			int q = myQuietZone ? 2 : 0, w = 2 * q;
			foreach (int e in (PatternList)myClusters[0])
				w += Width(e);
			double x = Inches(xDim, dmIn, xRes), h = myClusters.Count * myY2XRatio + 2 * q;
			bool turned = myOrientation == Orientations.Degrees90 || myOrientation == Orientations.Degrees270;
			width = (turned ? h : w) * x / Inches(1, dmOut, xRes);
			height = (turned ? w : h) * x / Inches(1, dmOut, yRes);
			return ErrorCodes.Ok;
		}

		internal string GetErrorMessage(ErrorCodes errCode)
		{
			switch (errCode)
			{
				case ErrorCodes.Ok: return "No error.";
				case ErrorCodes.EC_FAIL: return "The operation failed.";
				case ErrorCodes.EC_INVALIDARG: return "An argument or setting is not valid.";
				case ErrorCodes.EC_INVALIDDATATOENCODE: return "There is no data to encode, or it has characters above 255.";
				case ErrorCodes.EC_INVALIDENCODINGMODE: return "The compaction mode is not valid.";
				case ErrorCodes.EC_DATAOVERHEAD: return "The data and its error correction codewords exceed 928 codewords; lower the error correction level.";
				case ErrorCodes.EC_INVALIDDATAFORTEXT: return "The data has characters text compaction cannot hold.";
				case ErrorCodes.EC_INVALIDDATAFORNUMERIC: return "The data has characters other than digits for numeric compaction.";
				case ErrorCodes.EC_COLUMNSCOUNT: return "The number of columns must be 0 (automatic) or 1 to 30.";
				case ErrorCodes.EC_ROWSCOUNT: return "The number of rows must be 0 (automatic) or 3 to 90.";
				case ErrorCodes.EC_CANTENCODEINTHISRC: return "The data does not fit in the given rows and columns.";
				case ErrorCodes.EC_COLUMNSANDROWS0: return "No number of rows and columns holds the data.";
				case ErrorCodes.EC_DATATOLARGE: return "The data is too large for a PDF417 symbol.";
				case ErrorCodes.EC_REDUCECOLUMNSCOUNT: return "The symbol would exceed 928 codewords; reduce the number of columns.";
				case ErrorCodes.EC_REDUCEROWSCOUNT: return "The symbol would exceed 928 codewords; reduce the number of rows.";
				case ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDX: return "The Macro PDF417 segment index must be 0 to 99998.";
				case ErrorCodes.EC_MACROPDFINVALIDSEGMENTCOUNT: return "The Macro PDF417 segment count must be 1 to 99999.";
				case ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDXORCOUNT: return "The Macro PDF417 segment index must be less than the segment count.";
				case ErrorCodes.EC_MACROPDFINVALIDFILEID: return "The Macro PDF417 file ID must be groups of three digits, each 000 to 899.";
				case ErrorCodes.EC_MACROPDFINVALIDFILENAME: return "The Macro PDF417 file name has characters text compaction cannot hold.";
				case ErrorCodes.EC_MACROPDFINVALIDFILESIZE: return "The Macro PDF417 file size must not be negative.";
				case ErrorCodes.EC_MACROPDFINVALIDFILECHECKSUM: return "The Macro PDF417 checksum must be 0 to 65535.";
				case ErrorCodes.EC_MACROPDFINVALIDTIMESTAMP: return "The Macro PDF417 time stamp must be digits (seconds since 1970).";
			}
			return "Unknown error.";
		}
	}
}
