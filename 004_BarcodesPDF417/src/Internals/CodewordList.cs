using System.Collections;
using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	/// <summary>
	/// Dedicated Class of ArrayList for the Barcode Codewords
	/// </summary>
	internal class CodewordList : ArrayList
	{
		/// <summary>
		/// The capacity only presizes the list. Items are untyped, so readers must cast them.
		/// </summary>
		public CodewordList(int cap) : base(cap)
		{
		}
	}
}
