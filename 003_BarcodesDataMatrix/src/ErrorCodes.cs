namespace Barcodes.DataMatrix{

	/// <summary>

	///  All Data Matrix methods return an Error Code from the enum.

	/// </summary>

	public enum ErrorCodes	{	
		/// <summary>
		/// Zero means success. Every other value names the step that failed.
		/// </summary>
		EC_OK									= 0,
		EC_FAIL									= 1,
		EC_INVALIDARG							= 2,
		EC_INVALIDDATATOENCODE					= 3,
		EC_CANTFINDAUTOMATRIX					= 4,
		EC_INVALIDPREFFORMAT					= 5,
		EC_DATACANTBEPLACED						= 6,
		EC_CANTAPPENDREEDSOLOMON				= 7,
		EC_INVALIDENCODINGMODE					= 8,
		/// <summary>
		/// New codes must be added after the existing ones, so stored numeric values keep their
		/// meaning.
		/// </summary>
		EC_INVALIDSIZE							= 9
	};
}
