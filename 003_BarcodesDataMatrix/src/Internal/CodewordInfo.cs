namespace Barcodes.DataMatrix.Internal{
/// <summary>
/// Pairs one codeword byte with a flag that travels with it.
/// </summary>
internal class CodewordInfo
	{
		public byte Value;
		public bool Flag;
		public CodewordInfo(byte value,bool flag)
		{
			Value=value;
			Flag=flag;
		}
	}
}
