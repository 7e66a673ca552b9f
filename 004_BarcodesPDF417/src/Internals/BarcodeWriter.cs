/*
 * Holds the settings and working state of a PDF417 writer. These cover the message, compaction
 * mode, error correction level, colours, alignment, rotation, bar sizes, an error status and an
 * output bitmap. Alongside them sit helper objects for clusters, codeword tables and symbol
 * encoding. The constructor gives every field a default, builds the two brushes from the default
 * colours, creates the helpers and calls Initialize only once all of that is in place.
 */
#region Using Directives
using System.Drawing;

using Barcodes.PDF417;
#endregion

namespace Barcodes.PDF417.Internals
{
	internal sealed partial class BarcodeWriter
	{
		/// <summary>
		/// PDF417 keeps data codewords below 900 and uses the values from 900 up for mode
		/// switching. These are the standard text, byte and numeric latches and the byte shift, and
		/// they are internal so other classes in the assembly can share them.
		/// </summary>
		internal const ushort TextCompactionLatch = 900;
		internal const ushort ByteCompactionLatch = 901;
		/// <summary>
		/// In the PDF417 standard, 924 is the byte latch used when the byte count is a multiple of
		/// six, and 901 is used otherwise.
		/// </summary>
		internal const ushort ByteCompactionLatch6 = 924;
		internal const ushort NumericCompactionLatch = 902;
		internal const ushort ByteShift = 913;
		private const byte BIT_8 = 8;
		private const byte BIT_4 = 4;
		private const byte BIT_2 = 2;
		private const byte BIT_1 = 1;

		private string			myMessageToEncode;
		private CompactionModes myCompactionMode;
		private Orientations	myOrientation;
		private int				myXdimension;
		private int				myHeightOFSegment;
		private bool			myTruncated;
		private Color			myColorToFill;
		private Color			myForeColor;
		private bool			myMonochrome;
		private bool			myDisplayCode;
		private ErrorCorrectionLevels myErrorCorLev;
		private HorizontalAlignment	myHorAlign;
		private VerticalAlignment myVerAlign;
		private double 			myXString;
		private bool			myStringIsVisible;
		private int 			myEyelenght;
		private int 			myEyeheight;
		private string 			myEyeColor;
		private string 			myLRLString;
		private string 			myLLRString;
		private string 			myRLRString;
		private string 			myRRLString;
		private int 			myLeftX;
		private int 			myUpY;
		private bool 			myDash;
		private int 			myDashMinWidth;
		private ErrorCodes		myEC_LastError;
		private bool 			myCalculateEC;
		private int 			myRed;
		private SolidBrush 		mySolidBrushC;
		private SolidBrush 		mySolidBrushBC;
		private ErrorCodes 		EC_Error;
		private ErrorCodes 		EC_Error1;
		private short			myRows;
		private short			myColumns;
		private ClusterList		myClusters;
		private CodewordTables	myCodewordTables;
		private SymbolEncoder	mySymbolEncoder;
		private bool			myEncoded;
		private Bitmap			myBitmap;
		private static readonly ushort nsLatch = 3;
		private static readonly ushort GLI = 90;
		private static readonly ushort PAD_CW = 1;

		//
		// Constants
		//
		private static readonly ushort ALPHA = 30;

		/// <summary>
		/// Allocated once with fixed bounds of 50 by 16, so any index outside those bounds throws
		/// IndexOutOfRangeException.
		/// </summary>
		private int[,] myCodewords = new int[50, 16];

		/// <summary>
		/// This and the following codewords all lie at 900 or above, outside the data codeword
		/// range.
		/// </summary>
		private static readonly ushort nsReset2 = 921;

		private static readonly ushort Reserved = 928;

		private static readonly ushort nsUpper = 922;

		private static readonly ushort nsLower = 923;

		private static readonly ushort nsPunct = 925;

		private static readonly ushort GLLC = 926;

		private static readonly ushort GABC = 927;

		private static readonly double STARTSTOP_SYMBOL_LENGTH = 3.0;
		/// <summary>
		/// 25.4 is the number of millimetres in one inch.
		/// </summary>
		private static readonly double PIXELS_MILS			 = 25.4;

		public BarcodeWriter()
		{
			// A non-empty default message means a fresh writer holds something to encode before
			// any setting is changed.
			myMessageToEncode = "1234567";
			myOrientation = Orientations.Degrees0;
			myCompactionMode = CompactionModes.cmAuto;
			myXdimension = 3;
			myHeightOFSegment = 0;
			myTruncated = false;
			// The fill colour defaults to white and the fore colour to black. Note that
			// mySolidBrushC is built from myForeColor and mySolidBrushBC from myColorToFill.
			myColorToFill = Color.White;
			myForeColor = Color.Black;
			myMonochrome = true;
			myDisplayCode = false;
			myErrorCorLev = ErrorCorrectionLevels.eclAuto;
			myHorAlign = HorizontalAlignment.hCenter;
			myVerAlign = VerticalAlignment.vCenter;
			myXString = 4.0;
			myStringIsVisible = false;
			myEyelenght = 2;
			myEyeheight = 1;
			myEyeColor = "#001";
			myLeftX = -1;
			myUpY = -1;
			myDash = false;
			myDashMinWidth = 100;
			myLRLString = "";
			myLLRString = "";
			myRLRString = "";
			myRRLString = "";
			myRows = 0;
			myColumns = 0;
			myRed = 0;
			myEncoded = false;
			// Both error fields start at EC_FAIL, so a status read before any work is done reports
			// failure rather than Ok.
			EC_Error = ErrorCodes.EC_FAIL;
			EC_Error1 = ErrorCodes.EC_FAIL;
			// 200 is only the starting capacity; as an ArrayList the list grows past it.
			myClusters = new ClusterList(200);
			mySymbolEncoder = new SymbolEncoder();
			// Color is a struct, so each SolidBrush keeps its own copy of the colour. A later
			// change to myForeColor or myColorToFill leaves these brushes unchanged until they are
			// rebuilt.
			mySolidBrushC = new SolidBrush(myForeColor);
			mySolidBrushBC = new SolidBrush(myColorToFill);
			myCodewordTables = new CodewordTables();
			// Initialize runs last so it sees every field and helper already set.
			Initialize();
		}
	}
}
