using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	/// <summary>
	/// Container class for a Codeword and its latch flag.
	/// </summary>
	internal class CodewordEntry 
	{
		/// <summary>
		/// Holds a value below 900 for data or one of the latch constants at 900 and above.
		/// </summary>
		public ushort Codeword;
		/// <summary>
		/// Marks an entry that switches compaction mode, so it is not read as data.
		/// </summary>
		public bool   IsLatched;
		public CodewordEntry(ushort cw,bool isLatched)
		{
			Codeword = cw;
			IsLatched = isLatched;
		}
	}
}
