using System.Collections;

using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	/// <summary>
	/// Dedicated Class of ArrayList for the Barcode patterns
	/// </summary>
	internal class PatternList : ArrayList
	{
		/// <summary>
		/// The capacity only presizes the list, and items are untyped objects.
		/// </summary>
		public PatternList(int cap) : base(cap)
		{
		}
	}
}
