namespace Barcodes.DataMatrix
{
	/// <summary>
	/// Measurement units used to specify sizes and offsets.
	/// 
	/// Non-metric units are always converted to metric units when calculations are performed.
	/// </summary>
	public enum Dimensions
	{
		/// <summary>
		/// Units of measurement in a thousandth of an inch (0.001")
		/// </summary>
		dmMils=0,

		/// <summary>
		/// Units of measurement in an inch
		/// </summary>
		dmInches=1,

		/// <summary>
		/// Units of measurement in millimeters
		/// </summary>
		Millimeters=2,

		/// <summary>
		/// Units of measurement in pixels
		/// </summary>
		dmPixels=3
	}
}
