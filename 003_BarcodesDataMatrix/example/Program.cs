using System;
using Barcodes.DataMatrix;

// Encodes the first argument as a Data Matrix symbol and saves it to the second argument (default datamatrix.png).
class Program
{
	static int Main(string[] args)
	{
		DataMatrixControl dm = new DataMatrixControl();
		dm.DataToEncode = args.Length > 0 ? args[0] : "Hello, Data Matrix";
		string file = args.Length > 1 ? args[1] : "datamatrix.png";
		ErrorCodes ec = dm.SaveToImageFile(300, 300, file, 96, Dimensions.dmPixels);
		Console.WriteLine("{0}: {1} {2}", file, ec, dm.MatrixFormat);
		return ec == ErrorCodes.EC_OK ? 0 : 1;
	}
}
