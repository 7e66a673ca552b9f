/*
 * Public option and status enumerations for the PDF417 writer, covering compaction mode,
 * measurement units, error codes, error correction level, alignment and rotation. Most members are
 * numbered from zero up.
 */
namespace Barcodes.PDF417
{
	public enum CompactionModes
	{
		cmAuto = 0,
		cmText = 1,
		cmNumeric = 2,
		cmByte = 3,
	}

	public enum Dimensions
	{
		dmMils = 0,
		dmInches = 1,
		Millimeters = 2,
		dmPixels = 3,
	}

	public enum ErrorCodes
	{
		/// <summary>
		/// Ok is zero, but BarcodeWriter starts its error fields at EC_FAIL rather than Ok.
		/// </summary>
		Ok = 0,
		EC_FAIL = 1,
		EC_INVALIDARG = 2,
		EC_INVALIDDATATOENCODE = 3,
		EC_INVALIDENCODINGMODE = 4,
		EC_DATAOVERHEAD = 5,
		EC_INVALIDDATAFORTEXT = 6,
		EC_INVALIDDATAFORNUMERIC = 7,
		EC_COLUMNSCOUNT = 8,
		EC_ROWSCOUNT = 9,
		EC_CANTENCODEINTHISRC = 10,
		EC_COLUMNSANDROWS0 = 11,
		EC_DATATOLARGE = 12,
		EC_REDUCECOLUMNSCOUNT = 13,
		EC_REDUCEROWSCOUNT = 14,
		EC_MACROPDFINVALIDSEGMENTIDX = 15,
		EC_MACROPDFINVALIDSEGMENTCOUNT = 16,
		EC_MACROPDFINVALIDSEGMENTIDXORCOUNT = 17,
		EC_MACROPDFINVALIDFILEID = 18,
		EC_MACROPDFINVALIDFILENAME = 19,
		EC_MACROPDFINVALIDFILESIZE = 20,
		EC_MACROPDFINVALIDFILECHECKSUM = 21,
		EC_MACROPDFINVALIDTIMESTAMP = 22,
	}

	public enum ErrorCorrectionLevels
	{
		Level0 = 0,
		Level1 = 1,
		Level2 = 2,
		Level3 = 3,
		Level4 = 4,
		Level5 = 5,
		Level6 = 6,
		Level7 = 7,
		Level8 = 8,
		/// <summary>
		/// eclAuto follows the nine explicit levels 0 to 8, and BarcodeWriter uses it as its
		/// default.
		/// </summary>
		eclAuto = 9,
	}

	public enum HorizontalAlignment
	{
		hLeft = 0,
		hCenter = 1,
		hRight = 2,
	}

	public enum Orientations
	{
		Degrees0 = 0,
		/// <summary>
		/// These values equal the rotation in degrees, unlike the other enums here.
		/// </summary>
		Degrees90 = 90,
		Degrees180 = 180,
		Degrees270 = 270,
	}

	public enum VerticalAlignment
	{
		vTop = 0,
		vCenter = 1,
		vBottom = 2,
	}
}
