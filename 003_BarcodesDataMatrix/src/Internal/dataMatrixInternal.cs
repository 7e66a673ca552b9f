using System.Collections;
using System.Drawing;
using Barcodes.DataMatrix;

namespace Barcodes.DataMatrix.Internal {
	/// <summary>
	/// Holds the codewords before they are passed to the error correction.
	/// </summary>
	internal class CodewordList : ArrayList
	{
		/// <summary>
		/// The capacity only presizes the list; the list still grows if more codewords are added.
		/// </summary>
		public CodewordList(int cap) : base(cap)
		{
		}
	}

	/// <summary>
	/// Bit matrix of the symbol used for drawing.
	/// </summary>
	internal class DrawMatrix
	{
		private Orientations m_Orientation;
		private byte[] m_Bits;
		private short m_Rows;
		private short m_Columns;

		public DrawMatrix()
		{
		}

		/// <summary>
		/// Clears the matrix to rows by columns light modules.
		/// </summary>
		public void Create(short rows, short columns)
		{
			m_Rows = rows;
			m_Columns = columns;
			m_Bits = new byte[(rows * columns + 7) / 8];
		}

		public MatrixRow this[int row]
		{
			get { return new MatrixRow(row, this); }
		}

		public Orientations Orientation
		{
			get { return m_Orientation; }
			set { m_Orientation = value; }
		}

		// size in modules as drawn, after the rotation
		public int Width
		{
			get { return (m_Orientation == Orientations.Degrees90 || m_Orientation == Orientations.Degrees270) ? m_Rows : m_Columns; }
		}

		public int Height
		{
			get { return (m_Orientation == Orientations.Degrees90 || m_Orientation == Orientations.Degrees270) ? m_Columns : m_Rows; }
		}

		/// <summary>
		/// Fills the dark modules, turned clockwise by the orientation, from (x, y) with modules
		/// of size by size.
		/// </summary>
		public void Paint(Graphics g, Brush brush, float x, float y, float size)
		{
			for (int dy = 0; dy < Height; dy++)
				for (int dx = 0; dx < Width; dx++)
				{
					int r = dy, c = dx;
					if (m_Orientation == Orientations.Degrees90)
					{
						r = m_Rows - 1 - dx;
						c = dy;
					}
					else if (m_Orientation == Orientations.Degrees180)
					{
						r = m_Rows - 1 - dy;
						c = m_Columns - 1 - dx;
					}
					else if (m_Orientation == Orientations.Degrees270)
					{
						r = dx;
						c = m_Columns - 1 - dy;
					}
					if (this[r][c])
						g.FillRectangle(brush, x + dx * size, y + dy * size, size, size);
				}
		}

		// masks of the single bits in a byte, high bit first
		private static readonly byte[] BitMasks = new byte[] { 128, 64, 32, 16, 8, 4, 2, 1 };

		internal class MatrixRow
		{
			private DrawMatrix m_Owner;
			private int m_RowIndex;

			public MatrixRow(int rowIdx, DrawMatrix pDrawMatrix)
			{
				m_RowIndex = rowIdx;
				m_Owner = pDrawMatrix;
			}

			public bool this[int col]
			{
				get
				{
					int i = m_RowIndex * m_Owner.m_Columns + col;
					return (m_Owner.m_Bits[i >> 3] & BitMasks[i & 7]) != 0;
				}
				set
				{
					int i = m_RowIndex * m_Owner.m_Columns + col;
					if (value)
						m_Owner.m_Bits[i >> 3] |= BitMasks[i & 7];
					else
						m_Owner.m_Bits[i >> 3] &= (byte)~BitMasks[i & 7];
				}
			}
		}
	}

	/// <summary>
	/// Grid of modules used to place the codewords of the symbol.
	/// </summary>
	internal partial class ModuleGrid
	{
		public short Rows;
		public short Columns;
		public int[] Modules;

		public ModuleGrid(short r, short c)
		{
			Rows = r;
			Columns = c;
			// The grid is stored in row-major order with r * c cells; for example 10 by 10 gives
			// 100 entries. Reset runs after the array exists so it can fill every cell.
			Modules = new int[r * c];
			Reset();
		}

		internal class GridRow
		{
			private int m_RowIndex;
			private ModuleGrid m_Grid;

			public GridRow(int ridx, ModuleGrid pPlacement)
			{
				m_RowIndex = ridx;
				m_Grid = pPlacement;
			}

			public int this[int col]
			{
				get { return m_Grid.Modules[m_RowIndex * m_Grid.Columns + col]; }
			}
		}
	}

	/// <summary>
	/// The main Data Matrix barcode generator class.
	/// </summary>
	internal sealed partial class MatrixRenderer
	{				
		#region Constructor

		/// <summary>
		/// Default constructor that initializes a new instance with the default settings.
		/// </summary>
		public MatrixRenderer()
		{
			// These defaults are set before Initialize runs, which depends on them.
			m_PreferredFormat = PreferredFormats.fAuto;
			m_EncodingMode = EncodingModes.eBASE256;
			m_Orientation = Orientations.Degrees0;
			m_DataToEncode = ResourceStrings.ReadSegment1034();
			m_bTransparent = false;

			m_BackColor = Color.White;
			m_ForeColor = Color.Black;

			m_bQuietZone = true;			
			m_AlignH = HorizontalAlignment.hCenter;
			m_AlignV = VerticalAlignment.vCenter;
			m_bStructuredAppend = false;
			// One module of quiet zone by default; the structured append defaults are part 1 of 2
			// with ID 1.
			m_nQuietZoneModules = 1;
			m_nStructuredAppendTotal = 2;
			m_nStructuredAppendPos = 1;
			m_nStructuredAppendID = 1;
			// JPEG quality starts at 100, which the control's JPEGQuality property exposes.
			m_nJPEGQuality = 100;

			m_bInit = false;
			m_bDataOk = false;
			m_bMatrixSizeOk = false;
			m_LastError = ErrorCodes.EC_OK;
			
			this.m_DrawMatrix = new DrawMatrix();
			this.m_SymbolInfo = new SymbolInfo();
			
			// 1000 is an initial capacity only.
			this.m_Codewords = new CodewordList(1000);			
			
			// The brushes are built from the initial colours.
			m_ForeBrush = new SolidBrush(m_ForeColor);
			m_BackBrush = new SolidBrush(m_BackColor);

			Initialize();
		}

		#endregion

		#region predefined objects

		// special codewords of ECC 200 Data Matrix
		private static readonly byte B256=231;
		private static readonly byte TEX=239;
		private static readonly byte FNC1=232;
		private static readonly byte READER_PROG=234;
		private static readonly byte STRUCT_APPEND=233;
		private static readonly byte PAD=129;
		private static readonly byte UPPER_SHIFT=235;
		private static readonly byte ECI=241;
		private static readonly byte MACRO05=236;
		private static readonly byte MACRO06=237;
		private static readonly byte C40=230;
		private static readonly byte UNLATCH=254;
		private static readonly byte SHIFT1=0;
		private static readonly byte SHIFT2=1;
		private static readonly byte SHIFT3=2;
		private static readonly byte EDI=240;
		private static readonly byte X12=238;

		/// <summary>
		/// 25.4 millimetres per inch is used to convert between centimetre and inch sizes.
		/// </summary>
		private static readonly double MILIMETERS_IN_INCH=25.4;

		// character mapping table, four values per row
		private static readonly byte[] asciimap={
													255,  0, 33, 96,
													255,  1, 34, 97,
													255,  2, 35, 98,
													 32,  3, 36, 99,
													 48,  4, 37,100,
													 49,  5, 38,101,
													 50,  6, 39,102,
													 51,  7, 40,103,
													 52,  8, 41,104,
													 53,  9, 42,105,
													 54, 10, 43,106,
													 55, 11, 44,107,
													 56, 12, 45,108,
													 57, 13, 46,109,
													 65, 14, 47,110,
													 66, 15, 58,111,
													 67, 16, 59,112,
													 68, 17, 60,113,
													 69, 18, 61,114,
													 70, 19, 62,115,
													 71, 20, 63,116,
													 72, 21, 64,117,
													 73, 22, 91,118,
													 74, 23, 92,119,
													 75, 24, 93,120,
													 76, 25, 94,121,
													 77, 26, 95,122,
													 78, 27,255,123,
													 79, 28,255,124,
													 80, 29,255,125,
													 81, 30,255,126,
													 82, 31,255,127,
													 83,255,255,255,
													 84,255,255,255,
													 85,255,255,255,
													 86,255,255,255,
													 87,255,255,255,
													 88,255,255,255,
													 89,255,255,255,
													 90,255,255,255
												};		
		// second character mapping table, four values per row
		private static readonly byte[] pnlasciimap={
													255,  0, 33, 96,
													255,  1, 34, 65,
													255,  2, 35, 66,
													 32,  3, 36, 67,
													 48,  4, 37, 68,
													 49,  5, 38, 69,
													 50,  6, 39, 70,
													 51,  7, 40, 71,
													 52,  8, 41, 72,
													 53,  9, 42, 73,
													 54, 10, 43, 74,
													 55, 11, 44, 75,
													 56, 12, 45, 76,
													 57, 13, 46, 77,
													 97, 14, 47, 78,
													 98, 15, 58, 79,
													 99, 16, 59, 80,
													100, 17, 60, 81,
													101, 18, 61, 82,
													102, 19, 62, 83,
													103, 20, 63, 84,
													104, 21, 64, 85,
													105, 22, 91, 86,
													106, 23, 92, 87,
													107, 24, 93, 88,
													108, 25, 94, 89,
													109, 26, 95, 90,
													110, 27,255,123,
													111, 28,255,124,
													112, 29,255,125,
													113, 30,255,126,
													114, 31,255,127,
													115,255,255,255,
													116,255,255,255,
													117,255,255,255,
													118,255,255,255,
													119,255,255,255,
													120,255,255,255,
													121,255,255,255,
													122,255,255,255
										    };
		#endregion

		#region Private fields

		private PreferredFormats m_PreferredFormat;
		private EncodingModes m_EncodingMode;
		private Orientations m_Orientation;
		private string m_DataToEncode;
		private bool m_bTransparent;
		private bool m_bQuietZone;
		private HorizontalAlignment m_AlignH;
		private VerticalAlignment m_AlignV;
		private bool m_bStructuredAppend;
		private int m_nQuietZoneModules;
		private int m_nStructuredAppendTotal;
		private int m_nStructuredAppendPos;
		private int m_nStructuredAppendID;
		private Color m_BackColor;					// background color
		private Color m_ForeColor;					// foreground color
		internal int m_nJPEGQuality;
		internal bool m_bInit;
		/// <summary>
		/// The last error is kept so a failed encode can be reported after the fact; it starts as
		/// EC_OK.
		/// </summary>
		private ErrorCodes m_LastError;				//Set to indicate why the encodation failed
		private bool m_bDataOk;						//Set when the data placed into elements
		private bool m_bMatrixSizeOk;
		private CodewordList m_Codewords;			//All data placed here before it is passed to the error correction
		private DrawMatrix m_DrawMatrix;
		private Rectangle m_DrawRect;
		private SymbolInfo m_SymbolInfo;
		private SolidBrush m_ForeBrush, m_BackBrush;
		private Bitmap m_LastConvertedImage;

		#endregion
	}

	/// <summary>
	/// Parameters of a Data Matrix symbol format.
	/// </summary>
	internal class SymbolInfo
	{
		/// <summary>
		/// One instance describes a single symbol format: its overall size, the size and count of
		/// its data regions, its data and error codeword counts, and its interleaving blocks.
		/// </summary>
		public PreferredFormats 	Format; /* the symbol format */
		public short RowCount; /* the row size of the symbol */
		public short ColumnCount; /* the col size of the symbol */
		public short RowMapping; /* the data regions row size */
		public short ColumnMapping; /* the data regions col size */
		public short DataCount; /* Number of codeword mapped into the data region */
		public short ErrorCount; /* the number of error correction code-words */
		public short RegionRows; /* the number of horizontal data regions */
		public short RegionColumns; /* the number of vertical data regions */
		public short InterleavedBlocks; /* the number of interleaving blocks required */

		public SymbolInfo()
		{
		}

		public SymbolInfo(PreferredFormats _format, short _nrow, short _ncol, short _nrowMapping, short _ncolMapping, short _dataCount, short _errCount,
			short _regionRows, short _regionCols, short _interlBlocks)
		{
			Format = _format;
			RowCount = _nrow;
			ColumnCount = _ncol;
			RowMapping = _nrowMapping;
			ColumnMapping = _ncolMapping;
			DataCount = _dataCount;
			ErrorCount = _errCount;
			RegionRows = _regionRows;
			RegionColumns = _regionCols;
			InterleavedBlocks = _interlBlocks;
		}
	}

}//namespace
