/*
 * Allocates fixed-size work and table arrays; the constructor passes npar to InitializeParity,
 * then calls InitializeTables.
 */
namespace Barcodes.DataMatrix.Internal{
internal partial class EncoderState
	{
		ushort defaultParity=4;
		ushort bitsPerSymbol=8;
		int[]workBuffer=new int[280];
		int[]expTable=new int[512];
		int[]logTable=new int[256];
		int[]generator=new int[140];
		public EncoderState(ushort npar)
		{
			InitializeParity(npar);
			InitializeTables();
		}
	}

}
