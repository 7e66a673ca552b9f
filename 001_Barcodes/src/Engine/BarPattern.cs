namespace Barcodes.Engine
{
    /// <summary>
    /// One symbol as a symbology encodes it, before the engine scales and draws it: its bars and
    /// spaces from left to right, and the human-readable text that goes with them.
    /// </summary>
    internal sealed class BarPattern
    {
        /// <summary>
        /// Heights of a bar: the full bar height, a guard bar that reaches down into the text
        /// (EAN/UPC, with ShowGuard), or a short bar (PostNet and PlaNet).
        /// </summary>
        internal const int HFull = 0;
        internal const int HGuard = 1;
        internal const int HShort = 2;

        /// <summary>
        /// Element widths in narrow modules (double), alternating bar and space, the first a bar.
        /// </summary>
        internal FixedCapacityList Widths = new FixedCapacityList(512);
        /// <summary>
        /// One height (HFull, HGuard or HShort) for each element of Widths; spaces take HFull.
        /// </summary>
        internal FixedCapacityList Heights = new FixedCapacityList(512);
        /// <summary>
        /// The human-readable text: the data, its check characters when ShowCheck, its start and
        /// stop characters when ShowStSt.
        /// </summary>
        internal string Text = "";
        /// <summary>
        /// The quiet zone, in modules, on each side; drawn when ShowQuietZone.
        /// </summary>
        internal double QuietLeft;
        internal double QuietRight;
        /// <summary>
        /// ITF-14 bearer bars above and below (and beside) the symbol.
        /// </summary>
        internal bool Bearer;

        /// <summary>
        /// Appends one element; bars and spaces must alternate, starting with a bar.
        /// </summary>
        internal void Add(double width, int height)
        {
            this.Widths.Add(width);
            this.Heights.Add(height);
        }
    }
}
