namespace Barcodes.DataMatrix
{
	/// <summary>
	/// Used to specify the vertical position of the message text in relation to the barcode.
	/// </summary>
	public enum VerticalAlignment
	{
		/// <summary>
		/// Align text to the top of the barcode image, using the Message Offset settings
		/// to adjust vertical position.
		/// </summary>
		vTop		=0,

		/// <summary>
		/// Vertically center the text in relation to the barcode image (the default position).
		/// </summary>
		vCenter		=1,

		/// <summary>
		/// Align text to the bottom edge of the barcode image, using the Message Offset settings
		/// to adjust vertical position.
		/// </summary>
		vBottom		=2
	}
}
