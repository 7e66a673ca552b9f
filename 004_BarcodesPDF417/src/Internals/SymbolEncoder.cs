using System;
using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	/// <summary>
	/// Turns the message into data codewords with text, numeric and byte compaction, and builds
	/// the Macro PDF417 control block.
	/// </summary>
	internal class SymbolEncoder
	{
		/// <summary>
		/// Text compaction sub-modes alpha, lower, mixed and punctuation; a character's index is its
		/// value. The mixed table's unused slot 25 is its punctuation latch.
		/// </summary>
		private static readonly string[] SubModes = { "ABCDEFGHIJKLMNOPQRSTUVWXYZ ", "abcdefghijklmnopqrstuvwxyz ",
			"0123456789&\r\t,:#-.$/+%*=^\uffff ", ";<>@[\\]_`~!\r\t,:\n-.$/\"|*()?{}'" };
		/// <summary>
		/// The latch values from one sub-mode [from] to another [to].
		/// </summary>
		private static readonly int[][][] Latches = {
			new int[][] { null, new int[] { 27 }, new int[] { 28 }, new int[] { 28, 25 } },
			new int[][] { new int[] { 28, 28 }, null, new int[] { 28 }, new int[] { 28, 25 } },
			new int[][] { new int[] { 28 }, new int[] { 27 }, null, new int[] { 25 } },
			new int[][] { new int[] { 29 }, new int[] { 29, 27 }, new int[] { 29, 28 }, null } };
		private const ushort MacroControlBlock = 928;
		private const ushort MacroOptionalField = 923;
		private const ushort MacroTerminator = 922;
		private int mySubMode;

		/// <summary>
		/// Appends the data codewords of the message (without the length descriptor) to cws.
		/// </summary>
		internal ErrorCodes Encode(string data, CompactionModes mode, CodewordList cws)
		{
			if (data == null || data.Length == 0)
				return ErrorCodes.EC_INVALIDDATATOENCODE;
			mySubMode = 0;
			switch (mode)
			{
				case CompactionModes.cmText:
					if (!IsText(data))
						return ErrorCodes.EC_INVALIDDATAFORTEXT;
					Text(data, cws);
					return ErrorCodes.Ok;
				case CompactionModes.cmNumeric:
					if (Digits(data, 0) != data.Length)
						return ErrorCodes.EC_INVALIDDATAFORNUMERIC;
					Add(cws, BarcodeWriter.NumericCompactionLatch);
					Numeric(data, cws);
					return ErrorCodes.Ok;
				case CompactionModes.cmByte:
				case CompactionModes.cmAuto:
					foreach (char c in data)
						if (c > 255)
							return ErrorCodes.EC_INVALIDDATATOENCODE;
					if (mode == CompactionModes.cmByte)
						Bytes(data, cws);
					else
						Auto(data, cws);
					return ErrorCodes.Ok;
			}
			return ErrorCodes.EC_INVALIDENCODINGMODE;
		}

		/// <summary>
		/// Appends the Macro PDF417 control block: segment index, file ID, the optional fields that
		/// are set, and the terminator on the last segment.
		/// </summary>
		internal ErrorCodes EncodeMacro(CodewordList cws, int count, int index, string fileID, string fileName,
			string timeStamp, string sender, string addressee, int fileSize, int checksum)
		{
			if (count < 1 || count > 99999)
				return ErrorCodes.EC_MACROPDFINVALIDSEGMENTCOUNT;
			if (index < 0 || index > 99998)
				return ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDX;
			if (index >= count)
				return ErrorCodes.EC_MACROPDFINVALIDSEGMENTIDXORCOUNT;
			if (fileID == null || fileID.Length == 0 || fileID.Length % 3 != 0 || Digits(fileID, 0) != fileID.Length)
				return ErrorCodes.EC_MACROPDFINVALIDFILEID;
			for (int i = 0; i < fileID.Length; i += 3)
				if (int.Parse(fileID.Substring(i, 3)) > 899)
					return ErrorCodes.EC_MACROPDFINVALIDFILEID;
			if (!IsText(fileName))
				return ErrorCodes.EC_MACROPDFINVALIDFILENAME;
			if (timeStamp != null && Digits(timeStamp, 0) != timeStamp.Length)
				return ErrorCodes.EC_MACROPDFINVALIDTIMESTAMP;
			if (!IsText(sender) || !IsText(addressee))
				return ErrorCodes.EC_INVALIDARG;
			if (fileSize < 0)
				return ErrorCodes.EC_MACROPDFINVALIDFILESIZE;
			if (checksum < 0 || checksum > 65535)
				return ErrorCodes.EC_MACROPDFINVALIDFILECHECKSUM;
			Add(cws, MacroControlBlock);
			Numeric(index.ToString("00000"), cws);
			for (int i = 0; i < fileID.Length; i += 3)
				Add(cws, int.Parse(fileID.Substring(i, 3)));
			Field(cws, 0, fileName, false);
			Field(cws, 1, count.ToString(), true);
			Field(cws, 2, timeStamp, true);
			Field(cws, 3, sender, false);
			Field(cws, 4, addressee, false);
			Field(cws, 5, fileSize > 0 ? fileSize.ToString() : null, true);
			Field(cws, 6, checksum > 0 ? checksum.ToString() : null, true);
			if (index == count - 1)
				Add(cws, MacroTerminator);
			return ErrorCodes.Ok;
		}

		private void Field(CodewordList cws, int designator, string value, bool numeric)
		{
			if (value == null || value.Length == 0)
				return;
			Add(cws, MacroOptionalField);
			Add(cws, designator);
			mySubMode = 0;
			if (numeric)
				Numeric(value, cws);
			else
				Text(value, cws);
		}

		/// <summary>
		/// Mixes the modes: runs of 13 or more digits go to numeric compaction, runs of 5 or more
		/// text characters (or shorter ones while in text) to text compaction, the rest to byte
		/// compaction, a single byte inside text by a byte shift.
		/// </summary>
		private void Auto(string s, CodewordList cws)
		{
			int mode = BarcodeWriter.TextCompactionLatch;
			for (int p = 0; p < s.Length; )
			{
				int n = Digits(s, p);
				if (n >= 13)
				{
					Add(cws, BarcodeWriter.NumericCompactionLatch);
					Numeric(s.Substring(p, n), cws);
					mode = BarcodeWriter.NumericCompactionLatch;
					p += n;
					continue;
				}
				n = TextRun(s, p);
				if (n >= 5 || n > 0 && mode != BarcodeWriter.ByteCompactionLatch)
				{
					if (mode != BarcodeWriter.TextCompactionLatch)
					{
						Add(cws, BarcodeWriter.TextCompactionLatch);
						mySubMode = 0;
						mode = BarcodeWriter.TextCompactionLatch;
					}
					Text(s.Substring(p, n), cws);
					p += n;
					continue;
				}
				n = 1;
				while (p + n < s.Length && Digits(s, p + n) < 13 && TextRun(s, p + n) < 5)
					n++;
				if (n == 1 && mode == BarcodeWriter.TextCompactionLatch)
				{
					Add(cws, BarcodeWriter.ByteShift);
					Add(cws, s[p]);
				}
				else
				{
					Bytes(s.Substring(p, n), cws);
					mode = BarcodeWriter.ByteCompactionLatch;
				}
				p += n;
			}
		}

		/// <summary>
		/// Text compaction from the current sub-mode: a shift is used when the next character is in
		/// the current sub-mode again, a latch otherwise. The values are paired into codewords.
		/// </summary>
		private void Text(string s, CodewordList cws)
		{
			System.Collections.ArrayList v = new System.Collections.ArrayList(s.Length * 2 + 1);
			for (int i = 0; i < s.Length; i++)
			{
				char c = s[i];
				if (SubModes[mySubMode].IndexOf(c) < 0)
				{
					bool back = i + 1 == s.Length || SubModes[mySubMode].IndexOf(s[i + 1]) >= 0;
					int to = 0;
					while (SubModes[to].IndexOf(c) < 0)
						to++;
					if (back && mySubMode == 1 && to == 0 || back && mySubMode != 3 && SubModes[3].IndexOf(c) >= 0)
					{
						v.Add(to == 0 ? 27 : 29);
						v.Add(SubModes[to == 0 ? 0 : 3].IndexOf(c));
						continue;
					}
					v.AddRange(Latches[mySubMode][to]);
					mySubMode = to;
				}
				v.Add(SubModes[mySubMode].IndexOf(c));
			}
			if (v.Count % 2 != 0)
			{
				// The pad 29 is a shift, but in punctuation the latch to alpha.
				v.Add(29);
				if (mySubMode == 3)
					mySubMode = 0;
			}
			for (int i = 0; i < v.Count; i += 2)
				Add(cws, (int)v[i] * 30 + (int)v[i + 1]);
		}

		/// <summary>
		/// Numeric compaction: groups of up to 44 digits, each with a leading 1, in base 900.
		/// </summary>
		private void Numeric(string s, CodewordList cws)
		{
			for (int p = 0; p < s.Length; p += 44)
			{
				string g = "1" + s.Substring(p, Math.Min(44, s.Length - p));
				int[] d = new int[g.Length];
				for (int i = 0; i < d.Length; i++)
					d[i] = g[i] - '0';
				int at = cws.Count, first = 0;
				while (first < d.Length)
				{
					int rem = 0;
					for (int i = first; i < d.Length; i++)
					{
						rem = rem * 10 + d[i];
						d[i] = rem / 900;
						rem %= 900;
					}
					cws.Insert(at, new CodewordEntry((ushort)rem, false));
					while (first < d.Length && d[first] == 0)
						first++;
				}
			}
		}

		/// <summary>
		/// Byte compaction: 924 when the count is a multiple of 6, else 901; 6 bytes give 5
		/// codewords in base 900 and the remaining bytes one codeword each.
		/// </summary>
		private void Bytes(string s, CodewordList cws)
		{
			Add(cws, s.Length % 6 == 0 ? BarcodeWriter.ByteCompactionLatch6 : BarcodeWriter.ByteCompactionLatch);
			int p = 0;
			for (; p + 6 <= s.Length; p += 6)
			{
				long v = 0;
				for (int i = 0; i < 6; i++)
					v = v * 256 + s[p + i];
				int at = cws.Count;
				for (int i = 0; i < 5; i++, v /= 900)
					cws.Insert(at, new CodewordEntry((ushort)(v % 900), false));
			}
			for (; p < s.Length; p++)
				Add(cws, s[p]);
		}

		private static void Add(CodewordList cws, int cw)
		{
			cws.Add(new CodewordEntry((ushort)cw, cw >= BarcodeWriter.TextCompactionLatch));
		}

		private static int Digits(string s, int p)
		{
			int n = 0;
			while (p + n < s.Length && s[p + n] >= '0' && s[p + n] <= '9')
				n++;
			return n;
		}

		/// <summary>
		/// The count of text characters from p, up to a run of 13 digits.
		/// </summary>
		private static int TextRun(string s, int p)
		{
			int n = 0;
			while (p + n < s.Length && IsText(s[p + n]) && Digits(s, p + n) < 13)
				n++;
			return n;
		}

		private static bool IsText(char c)
		{
			return c >= ' ' && c < 127 || c == '\t' || c == '\n' || c == '\r';
		}

		private static bool IsText(string s)
		{
			if (s != null)
				foreach (char c in s)
					if (!IsText(c))
						return false;
			return true;
		}
	}
}
