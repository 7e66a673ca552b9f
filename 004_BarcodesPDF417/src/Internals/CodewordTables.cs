/*
 * Holds integer lookup tables sized 100 by 100, 128, 256 and 512, all filled by calculatePatterns
 * during construction.
 */
using Barcodes.PDF417;

namespace Barcodes.PDF417.Internals
{
	internal sealed partial class CodewordTables
	{
		private uint[,] myElog = new uint[100,100];
		private uint[] myLog = new uint[128];
		private uint[] myAlog = new uint[256];
		private uint[] myMod = new uint[512];

		/// <summary>
		/// Constructor for the codeword tables.
		/// </summary>
		public CodewordTables()
		{
			calculatePatterns();
		}
	}
}
