namespace Barcodes.DataMatrix.Internal {
	/// <summary>
	/// ECC 200 codeword placement over the mapping matrix (data regions without their finder
	/// patterns). A cell holds 0 when unused, 1 for a fixed dark module, or 10 * codeword + bit
	/// with codewords counted from 1 and bit 1 the most significant bit.
	/// </summary>
	internal partial class ModuleGrid
	{
		public void Reset()
		{
			for (int i = 0; i < Modules.Length; i++)
				Modules[i] = 0;
		}

		public GridRow this[int row]
		{
			get { return new GridRow(row, this); }
		}

		/// <summary>
		/// Places the codewords along the diagonal zigzag, with the four corner shapes, and fills
		/// an unused bottom right corner with the fixed pattern.
		/// </summary>
		public void Place()
		{
			int chr = 1, row = 4, col = 0;
			do
			{
				if (row == Rows && col == 0)
					Corner(chr++, 1);
				if (row == Rows - 2 && col == 0 && Columns % 4 != 0)
					Corner(chr++, 2);
				if (row == Rows - 2 && col == 0 && Columns % 8 == 4)
					Corner(chr++, 3);
				if (row == Rows + 4 && col == 2 && Columns % 8 == 0)
					Corner(chr++, 4);
				do
				{
					if (row < Rows && col >= 0 && Modules[row * Columns + col] == 0)
						Utah(row, col, chr++);
					row -= 2;
					col += 2;
				} while (row >= 0 && col < Columns);
				row += 1;
				col += 3;
				do
				{
					if (row >= 0 && col < Columns && Modules[row * Columns + col] == 0)
						Utah(row, col, chr++);
					row += 2;
					col -= 2;
				} while (row < Rows && col >= 0);
				row += 3;
				col += 1;
			} while (row < Rows || col < Columns);
			if (Modules[Rows * Columns - 1] == 0)
				Modules[Rows * Columns - 1] = Modules[Rows * Columns - Columns - 2] = 1;
		}

		private void Module(int row, int col, int chr, int bit)
		{
			if (row < 0)
			{
				row += Rows;
				col += 4 - ((Rows + 4) % 8);
			}
			if (col < 0)
			{
				col += Columns;
				row += 4 - ((Columns + 4) % 8);
			}
			Modules[row * Columns + col] = 10 * chr + bit;
		}

		private void Utah(int row, int col, int chr)
		{
			Module(row - 2, col - 2, chr, 1);
			Module(row - 2, col - 1, chr, 2);
			Module(row - 1, col - 2, chr, 3);
			Module(row - 1, col - 1, chr, 4);
			Module(row - 1, col, chr, 5);
			Module(row, col - 2, chr, 6);
			Module(row, col - 1, chr, 7);
			Module(row, col, chr, 8);
		}

		// row and column of the eight modules of each corner shape; negative values count from
		// the last row or column
		private static readonly int[][] CornerShapes = new int[][] {
			new int[] { -1, 0, -1, 1, -1, 2, 0, -2, 0, -1, 1, -1, 2, -1, 3, -1 },
			new int[] { -3, 0, -2, 0, -1, 0, 0, -4, 0, -3, 0, -2, 0, -1, 1, -1 },
			new int[] { -3, 0, -2, 0, -1, 0, 0, -2, 0, -1, 1, -1, 2, -1, 3, -1 },
			new int[] { -1, 0, -1, -1, 0, -3, 0, -2, 0, -1, 1, -3, 1, -2, 1, -1 }
		};

		private void Corner(int chr, int shape)
		{
			int[] s = CornerShapes[shape - 1];
			for (int i = 0; i < 8; i++)
				Module(s[2 * i] < 0 ? Rows + s[2 * i] : s[2 * i], s[2 * i + 1] < 0 ? Columns + s[2 * i + 1] : s[2 * i + 1], chr, i + 1);
		}
	}
}
