namespace Barcodes.DataMatrix
{
	/// <summary>
	/// Encodation modes used when encoding data into a valid data stream
	/// </summary>
	public enum EncodingModes
	{
		/// <summary>
		/// Automatically selects the best encoding mode by attempting to encode the data
		/// in all encoding modes.  The shortest valid data stream is selected.
		/// </summary>
		eAuto			=0,	

		/// <summary>
		/// ASCII encodation mode.
		/// </summary>
		Ascii			=1,	

		/// <summary>
		/// C40 Basic Character Encodation Mode
		/// </summary>
		C40			=2,	

		/// <summary>
		/// TEXT (ASCII Shift Character Encodation Mode)
		/// </summary>
		eTEXT			=3,	

		/// <summary>
		/// Base 256 (8-bit bytes) Encodation Mode.  Uses full 8-bit values in the 
		/// data codewords.
		/// </summary>
		eBASE256		=4,

		/// <summary>
		/// EDIFACT (Electronic Data Interchange for Administration, Commerce and Transport) 
		/// Encodation Mode.  Characters are encoded into 6 bits each in the data codewords.
		/// </summary>
		eEDIFACT		=5,

		/// <summary>
		/// ANSI X12 Encodation Mode.
		/// </summary>
		eANSIX12		=6
	} 
}
