namespace Barcodes.DataMatrix
{
	/// <summary>
	/// Used to specify the horizontal position of the message text in relation to the barcode.
	/// </summary>
	public enum HorizontalAlignment
	{
		/// <summary>
		/// Align text to the outermost left margin of the barcode image (flush left), using
		/// the Message Offset settings to adjust horizontal position.
		/// </summary>
		hLeft			=0,

		/// <summary>
		/// Horizonally center the text under the barcode image (the default position).
		/// </summary>
		hCenter		=1,

		/// <summary>
		/// Align to the outermost right margin of the barcode image (flush right), using 
		/// the Message Offset settings to adjust horizontal position.
		/// </summary>
		hRight		=2
	}
}
