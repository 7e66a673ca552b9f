namespace Barcodes.DataMatrix
{

	/// <summary>
	/// User selectable sizes for the outer boundary of  a Data Matrix symbol.
	/// </summary>
	public enum PreferredFormats {
		/// <summary>
		/// Zero lets the encoder choose a size. It has no row in the symbol size table.
		/// </summary>
		fAuto		=0,

		// Square formats...
		Size10x10		=1,
		/// <summary>
		/// Values 1 to 30 must stay contiguous and keep this order, because the symbol size table
		/// is indexed by value minus one.
		/// </summary>
		Size12x12		=2,
		Size14x14		=3,
		Size16x16		=4,
		Size18x18		=5,
		Size20x20		=6,
		Size22x22		=7,
		Size24x24		=8,
		Size26x26		=9,
		Size32x32		=10,
		Size36x36		=11,
		Size40x40		=12,
		Size44x44		=13,
		Size48x48		=14,
		Size52x52		=15,
		Size64x64		=16,
		Size72x72		=17,
		Size80x80		=18,
		Size88x88		=19,
		Size96x96		=20,
		Size104x104	=21,
		Size120x120	=22,
		Size132x132	=23,
		Size144x144	=24,

		// Rectangular formats...
		Size8x18		=25,
		/// <summary>
		/// Rectangular formats follow every square format. Adding a square size here would shift
		/// these values and the table rows after them.
		/// </summary>
		Size8x32		=26,
		Size12x26		=27,
		Size12x36		=28,
		Size16x36		=29,
		Size16x48		=30
	}
}
