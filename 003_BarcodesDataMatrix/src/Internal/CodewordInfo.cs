namespace Barcodes.DataMatrix.Internal{
/// <summary>
/// Pairs one codeword byte with whether it belongs to a Base 256 field.
/// </summary>
internal class CodewordInfo
	{
		public byte Value;
		public bool IsBase256;
		public CodewordInfo(byte value,bool isBase256)
		{
			Value=value;
			IsBase256=isBase256;
		}
	}
}
