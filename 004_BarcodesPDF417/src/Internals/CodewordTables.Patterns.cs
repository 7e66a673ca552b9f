using System;
using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	internal sealed partial class CodewordTables
	{
		/// <summary>
		/// One bit per candidate pattern of the three clusters, in the order calculatePatterns lists
		/// them: a set bit marks a pattern the standard's codeword tables use.
		/// </summary>
		private static readonly string PatternSelection =
			"/00/0D/Dxf99f/H89/9X/X1//f9X/1RVQf/Q/1P13//PqrrSD61yD2z//3tZ6tPq8vd//+tds9vX//V7UoqpKAA++r/r7//u" +
			"1nbI+b09v/7512r65NPMj3Nr7//N7/WW2r26/+3+5vqqpUlAABN/f//33zrtXt3//avfZy21e3f/u/3N/3Odz//v9v7u9VVV" +
			"UATVV8/1qv7+uu+3W7+6/u/u7vv//gAAAAAAAAAAAAAAAAAAAAAAAAAP////////3+////////7//////////////+/P////" +
			"///v//35vf6vf6vf6vb3//2/2/2/2//+/37/f////z////////9v9v9v9v//+/+v+3+3+3///////////////7+/v7//////" +
			"///////v////////////Pz/////3/wP/n/3///+/+//////////7//9///////6vf+//////b////9//////////2//////V" +
			"7+3///2///+/////f//3///d////6vf2////b///7///z////3///t///+r39v//2///f/j////9//73//39v///////+///" +
			"///8AA==";

		/// <summary>
		/// The three clusters (0, 3 and 6), each a PatternList of 929 bar/space patterns indexed by
		/// codeword value. A pattern is 17 modules, bars as set bits, leftmost module highest.
		/// </summary>
		private ClusterList myPatterns = new ClusterList(3);

		/// <summary>
		/// The pattern of a codeword in cluster 0, 1 or 2 (the rows' clusters 0, 3 and 6).
		/// </summary>
		internal int Pattern(int cluster, int codeword)
		{
			return (int)((PatternList)myPatterns[cluster])[codeword];
		}

		/// <summary>
		/// Builds the cluster tables. A codeword is 4 bars and 4 spaces of 1 to 6 modules, 17 in
		/// all; its cluster is (b1 - b2 + b3 - b4) mod 9 of the bar widths. Within a cluster the
		/// standard orders the codewords by their edge-to-edge widths e2+e3 ... e6+e7, then by e1.
		/// </summary>
		private void calculatePatterns()
		{
			byte[] selection = Convert.FromBase64String(PatternSelection);
			int bit = 0;
			int[] e = new int[8];
			for (int k = 0; k < 9; k += 3)
			{
				System.Collections.ArrayList candidates = new System.Collections.ArrayList(1500);
				for (int n = 0; n < 279936; n++)
				{
					int v = n, sum = 0;
					for (int i = 0; i < 7; i++, v /= 6)
						sum += e[i] = v % 6 + 1;
					e[7] = 17 - sum;
					if (e[7] < 1 || e[7] > 6 || (e[0] - e[2] + e[4] - e[6] + 18) % 9 != k)
						continue;
					long key = 0, bars = 0;
					for (int i = 1; i < 6; i++)
						key = key * 16 + e[i] + e[i + 1];
					for (int i = 0; i < 8; i++)
						bars = (bars << e[i]) | ((i & 1) == 0 ? (1L << e[i]) - 1 : 0);
					candidates.Add(((key * 16 + e[0]) << 17) | bars);
				}
				candidates.Sort();
				PatternList cluster = new PatternList(929);
				foreach (long c in candidates)
					if ((selection[bit >> 3] >> (7 - (bit++ & 7)) & 1) != 0)
						cluster.Add((int)(c & 0x1FFFF));
				myPatterns.Add(cluster);
			}
		}
	}
}
