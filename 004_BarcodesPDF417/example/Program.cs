using System;
using Barcodes.PDF417;

// Encodes the first argument as a PDF417 symbol and saves it to the second argument (default pdf417.png).
class Program
{
	static int Main(string[] args)
	{
		PDF417Control pdf = new PDF417Control();
		pdf.DataToEncode = args.Length > 0 ? args[0] : "Hello, PDF417";
		string file = args.Length > 1 ? args[1] : "pdf417.png";
		ErrorCodes ec = pdf.SaveToImageFile(600, 300, file, 96, Dimensions.dmPixels);
		Console.WriteLine("{0}: {1} {2}", file, ec, pdf.GetErrorMessage(ec));
		return ec == ErrorCodes.Ok ? 0 : 1;
	}
}
