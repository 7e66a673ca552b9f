using System.Collections.Generic;
using System.Drawing;

namespace Barcodes.DataMatrix.Internal {
	/// <summary>
	/// Settings and the ECC 200 encoder: data codewords, Reed-Solomon and module placement.
	/// </summary>
	internal sealed partial class MatrixRenderer
	{
		private bool m_bDirty;						// set when a setting changed after the last encoding
		private static short[] m_C40Values, m_TextValues;	// character to set * 64 + value, built from the maps
		private static readonly string X12Chars = "\r*> 0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ";

		#region Properties

		public string DataToEncode
		{
			get { return m_DataToEncode; }
			set { m_DataToEncode = value; m_bDirty = true; }
		}

		public PreferredFormats PreferredFormat
		{
			get { return m_PreferredFormat; }
			set { m_PreferredFormat = value; m_bDirty = true; }
		}

		public EncodingModes EncodingMode
		{
			get { return m_EncodingMode; }
			set { m_EncodingMode = value; m_bDirty = true; }
		}

		public bool StructuredAppend
		{
			get { return m_bStructuredAppend; }
			set { m_bStructuredAppend = value; m_bDirty = true; }
		}

		public int StructuredAppendPos
		{
			get { return m_nStructuredAppendPos; }
			set { m_nStructuredAppendPos = value; m_bDirty = true; }
		}

		public int StructuredAppendTotal
		{
			get { return m_nStructuredAppendTotal; }
			set { m_nStructuredAppendTotal = value; m_bDirty = true; }
		}

		public int StructuredAppendID
		{
			get { return m_nStructuredAppendID; }
			set { m_nStructuredAppendID = value; m_bDirty = true; }
		}

		public Orientations Orientation
		{
			get { return m_Orientation; }
			set { m_Orientation = value; m_DrawMatrix.Orientation = value; }
		}

		public bool Transparent
		{
			get { return m_bTransparent; }
			set { m_bTransparent = value; }
		}

		public bool IncludeQuietZones
		{
			get { return m_bQuietZone; }
			set { m_bQuietZone = value; }
		}

		public int QuietZoneModules
		{
			get { return m_nQuietZoneModules; }
			set { m_nQuietZoneModules = value; }
		}

		public HorizontalAlignment AlignmentHorizontal
		{
			get { return m_AlignH; }
			set { m_AlignH = value; }
		}

		public VerticalAlignment AlignmentVertical
		{
			get { return m_AlignV; }
			set { m_AlignV = value; }
		}

		public Color BackgroundColor
		{
			get { return m_BackColor; }
			set { m_BackColor = value; m_BackBrush.Color = value; }
		}

		public Color ForegroundColor
		{
			get { return m_ForeColor; }
			set { m_ForeColor = value; m_ForeBrush.Color = value; }
		}

		public bool IsDataToEncodeOk
		{
			get { Update(); return m_bDataOk; }
		}

		public bool IsMatrixSizeOk
		{
			get { Update(); return m_bMatrixSizeOk; }
		}

		/// <summary>
		/// The format actually used; fAuto when the last encoding failed.
		/// </summary>
		public PreferredFormats FullMatrixFormat
		{
			get { Update(); return m_SymbolInfo.Format; }
		}

		#endregion

		/// <summary>
		/// Encodes again if a setting changed, unless FreezeEncode or BeginInit holds it back.
		/// </summary>
		private void Update()
		{
			if (m_bDirty && !m_bInit)
				Initialize();
		}

		private void Initialize()
		{
			m_bDirty = false;
			m_bDataOk = m_bMatrixSizeOk = false;
			m_SymbolInfo = new SymbolInfo();
			m_LastError = Encode();
		}

		private ErrorCodes Encode()
		{
			if (m_EncodingMode < EncodingModes.eAuto || m_EncodingMode > EncodingModes.eANSIX12)
				return ErrorCodes.EC_INVALIDENCODINGMODE;
			if (m_PreferredFormat < PreferredFormats.fAuto || m_PreferredFormat > PreferredFormats.Size16x48)
				return ErrorCodes.EC_INVALIDPREFFORMAT;
			if (m_bStructuredAppend && (m_nStructuredAppendTotal < 2 || m_nStructuredAppendTotal > 16 || m_nStructuredAppendPos < 1
				|| m_nStructuredAppendPos > m_nStructuredAppendTotal || m_nStructuredAppendID < 1 || m_nStructuredAppendID > 254 * 254))
				return ErrorCodes.EC_INVALIDARG;
			if (m_DataToEncode == null)
				return ErrorCodes.EC_INVALIDDATATOENCODE;
			byte[] data = new byte[m_DataToEncode.Length];
			for (int i = 0; i < data.Length; i++)
			{
				if (m_DataToEncode[i] > 255)
					return ErrorCodes.EC_INVALIDDATATOENCODE;
				data[i] = (byte)m_DataToEncode[i];
			}

			// fAuto takes the first table row that holds the data, otherwise only the preferred row is tried;
			// eAuto takes the shortest stream of all modes
			SymbolInfo[] table = SymbolSizeTable.SymbolSizes;
			CodewordList best = null;
			for (int f = m_PreferredFormat == PreferredFormats.fAuto ? 0 : (int)m_PreferredFormat - 1; best == null && table[f].Format >= 0; f++)
			{
				for (EncodingModes mode = EncodingModes.Ascii; mode <= EncodingModes.eANSIX12; mode++)
				{
					if (m_EncodingMode != EncodingModes.eAuto && mode != m_EncodingMode)
						continue;
					CodewordList s = EncodeStream(mode, data, table[f].DataCount);
					if (s == null)
						continue;
					m_bDataOk = true;
					if (s.Count <= table[f].DataCount && (best == null || s.Count < best.Count))
						best = s;
				}
				if (!m_bDataOk)
					return ErrorCodes.EC_INVALIDDATATOENCODE;
				if (best != null)
					m_SymbolInfo = table[f];
				if (m_PreferredFormat != PreferredFormats.fAuto)
					break;
			}
			if (best == null)
				return m_PreferredFormat == PreferredFormats.fAuto ? ErrorCodes.EC_CANTFINDAUTOMATRIX : ErrorCodes.EC_DATACANTBEPLACED;
			m_bMatrixSizeOk = true;

			// Base 256 codewords get the 255-state randomisation, the pads after the first the 253-state one
			SymbolInfo si = m_SymbolInfo;
			m_Codewords.Clear();
			for (int i = 0; i < si.DataCount; i++)
			{
				int v = PAD;
				if (i < best.Count)
				{
					CodewordInfo ci = (CodewordInfo)best[i];
					v = ci.Value;
					if (ci.IsBase256 && (v += (149 * (i + 1)) % 255 + 1) > 255)
						v -= 256;
				}
				else if (i > best.Count && (v += (149 * (i + 1)) % 253 + 1) > 254)
					v -= 254;
				m_Codewords.Add((byte)v);
			}
			byte[] cw = new byte[si.DataCount + si.ErrorCount];
			m_Codewords.CopyTo(cw);
			int blocks = si.InterleavedBlocks;
			EncoderState rs = new EncoderState((ushort)(si.ErrorCount / blocks));
			for (int b = 0; b < blocks; b++)
				rs.Encode(cw, b, (si.DataCount - b + blocks - 1) / blocks, blocks, si.DataCount + b);

			// each data region has a solid L on its left and bottom and alternating modules on its top and right
			ModuleGrid grid = new ModuleGrid(si.RowMapping, si.ColumnMapping);
			grid.Place();
			m_DrawMatrix.Create(si.RowCount, si.ColumnCount);
			int rh = si.RegionRows, rw = si.RegionColumns;
			for (int r = 0; r < si.RowCount; r++)
				for (int c = 0; c < si.ColumnCount; c++)
				{
					int lr = r % (rh + 2), lc = c % (rw + 2);
					bool dark;
					if (lr == 0 || lc == 0 || lr == rh + 1 || lc == rw + 1)
						dark = lc == 0 || lr == rh + 1 || (lr == 0 && lc % 2 == 0) || (lc == rw + 1 && lr % 2 == 1);
					else
					{
						int v = grid[r / (rh + 2) * rh + lr - 1][c / (rw + 2) * rw + lc - 1];
						dark = v == 1 || (v >= 10 && (cw[v / 10 - 1] & (0x80 >> (v % 10 - 1))) != 0);
					}
					m_DrawMatrix[r][c] = dark;
				}
			return ErrorCodes.EC_OK;
		}

		/// <summary>
		/// Codewords of the data in one mode, ending as the end of data rules allow for a symbol of
		/// cap data codewords (without pads); null when the mode cannot encode the data.
		/// </summary>
		private CodewordList EncodeStream(EncodingModes mode, byte[] d, int cap)
		{
			CodewordList s = new CodewordList(d.Length + 8);
			if (m_bStructuredAppend)
			{
				Add(s, STRUCT_APPEND);
				Add(s, (m_nStructuredAppendPos - 1) << 4 | (17 - m_nStructuredAppendTotal));
				Add(s, (m_nStructuredAppendID - 1) / 254 + 1);
				Add(s, (m_nStructuredAppendID - 1) % 254 + 1);
			}
			switch (mode)
			{
				case EncodingModes.Ascii:
					AddAscii(s, d, 0);
					return s;
				case EncodingModes.C40:
					return EncodeTriplets(s, d, cap, C40, CharValues(ref m_C40Values, asciimap));
				case EncodingModes.eTEXT:
					return EncodeTriplets(s, d, cap, TEX, CharValues(ref m_TextValues, pnlasciimap));
				case EncodingModes.eANSIX12:
					return EncodeTriplets(s, d, cap, X12, null);
				case EncodingModes.eEDIFACT:
					return EncodeEdifact(s, d, cap);
			}
			// Base 256: the length field holds one byte up to 249, then two; 0 would mean up to the symbol end
			if (d.Length == 0)
				return s;
			Add(s, B256);
			if (d.Length > 249)
				s.Add(new CodewordInfo((byte)(d.Length / 250 + 249), true));
			s.Add(new CodewordInfo((byte)(d.Length % 250), true));
			foreach (byte b in d)
				s.Add(new CodewordInfo(b, true));
			return s;
		}

		private static void Add(CodewordList s, int v)
		{
			s.Add(new CodewordInfo((byte)v, false));
		}

		private static bool IsDigit(byte b)
		{
			return b >= '0' && b <= '9';
		}

		private static void AddAscii(CodewordList s, byte[] d, int from)
		{
			for (int i = from; i < d.Length; i++)
			{
				if (IsDigit(d[i]) && i + 1 < d.Length && IsDigit(d[i + 1]))
					Add(s, 130 + (d[i] - '0') * 10 + d[++i] - '0');
				else if (d[i] > 127)
				{
					Add(s, UPPER_SHIFT);
					Add(s, d[i] - 127);
				}
				else
					Add(s, d[i] + 1);
			}
		}

		private static short[] CharValues(ref short[] values, byte[] map)
		{
			if (values == null)
			{
				short[] v = new short[128];
				for (int i = 0; i < map.Length; i++)
					if (map[i] != 255)
						v[map[i]] = (short)(i % 4 * 64 + i / 4);
				values = v;
			}
			return values;
		}

		/// <summary>
		/// C40, Text (values from map) and X12 (map null): three values in two codewords. At the end
		/// a lone value is not allowed, so the last characters go to ASCII after an unlatch, which
		/// is implied when exactly one codeword is left for one ASCII codeword; two values are
		/// completed with a Shift 1. Without a whole triplet there is no latch at all.
		/// </summary>
		private static CodewordList EncodeTriplets(CodewordList s, byte[] d, int cap, byte latch, short[] map)
		{
			List<int> values = new List<int>();
			int[] ends = new int[d.Length + 1];
			for (int i = 0; i < d.Length; i++)
			{
				int b = d[i];
				if (map == null)
				{
					if (X12Chars.IndexOf((char)b) < 0)
						return null;
					values.Add(X12Chars.IndexOf((char)b));
				}
				else
				{
					if (b > 127)
					{
						values.Add(SHIFT2);
						values.Add(30);		// upper shift
						b -= 128;
					}
					if (map[b] >= 64)
						values.Add(map[b] / 64 - 1);
					values.Add(map[b] % 64);
				}
				ends[i + 1] = values.Count;
			}
			int n = d.Length;
			while (ends[n] % 3 == 1 || (map == null && ends[n] % 3 == 2))
				n--;
			CodewordList tail = new CodewordList(4);
			AddAscii(tail, d, n);
			if (n > 0)
			{
				Add(s, latch);
				for (int k = 0; k < ends[n]; k += 3)
				{
					int v = 1600 * values[k] + 40 * values[k + 1] + (k + 2 < ends[n] ? values[k + 2] : SHIFT1) + 1;
					Add(s, v >> 8);
					Add(s, v);
				}
				int rem = cap - s.Count;
				if (tail.Count == 0 && rem == 0)
					return s;
				if (tail.Count != 1 || rem != 1)
					Add(s, UNLATCH);
			}
			s.AddRange(tail);
			return s;
		}

		/// <summary>
		/// EDIFACT: four 6-bit values in three codewords. The rest ends with the unlatch value 31,
		/// or goes to ASCII without it when at most two codewords are left and hold it.
		/// </summary>
		private static CodewordList EncodeEdifact(CodewordList s, byte[] d, int cap)
		{
			foreach (byte b in d)
				if (b < 32 || b > 94)
					return null;
			Add(s, EDI);
			int n = d.Length / 4 * 4;
			PackEdifact(s, d, 0, n, false);
			CodewordList tail = new CodewordList(4);
			AddAscii(tail, d, n);
			int rem = cap - s.Count;
			if (n == d.Length && rem == 0)
				return s;
			if (rem <= 2 && tail.Count <= rem)
				s.AddRange(tail);
			else
				PackEdifact(s, d, n, d.Length, true);
			return s;
		}

		private static void PackEdifact(CodewordList s, byte[] d, int from, int to, bool unlatch)
		{
			int bits = 0, count = 0;
			for (int i = from; i < to + (unlatch ? 1 : 0); i++)
			{
				bits = ((bits << 6) | (i < to ? d[i] & 63 : 31)) & 0xFFFF;
				for (count += 6; count >= 8; count -= 8)
					Add(s, bits >> (count - 8));
			}
			if (count > 0)
				Add(s, bits << (8 - count));
		}
	}
}
