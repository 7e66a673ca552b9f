namespace Barcodes.DataMatrix
{
	/// <summary>
	/// Rotation angles which specify offsets from the printing direction.
	/// </summary>
	public enum Orientations
	{
		/// <summary>
		/// The values are the angles themselves in degrees, not sequential indexes. Code may rely
		/// on this when it converts a value to a rotation.
		/// </summary>
		Degrees0		=0,			// no rotation (default)
		Degrees90		=90,		// 90-degree rotation (clockwise)
		Degrees180	=180,		// 180-degree rotation (clockwise)
		Degrees270	=270,		// 270-degree rotation (clockwise)
	}
}
