using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text;
using Barcodes.Barcode;

namespace Barcodes.Engine
{
    /// <summary>
    /// The settings of one barcode, which the control reads and writes under these names, and the
    /// drawing of the symbol they describe. A new renderer draws a readable EAN-13.
    /// </summary>
    internal sealed class BarcodeRenderer
    {
        /// <summary>
        /// Bearer bars are this many modules thick.
        /// </summary>
        private const int BearerModules = 3;
        private const string ControlNames = "NUL SOH STX ETX EOT ENQ ACK BEL BS HT LF VT FF CR SO SI DLE DC1 DC2 DC3 DC4 NAK SYN ETB CAN EM SUB ESC FS GS RS US";

        internal string BarText = "012345678912";
        internal BarcodeTypes BarType = BarcodeTypes.EAN13;
        internal Orientations Orientation = Orientations.Degrees0;
        internal BarAlignment BarAlign = BarAlignment.BarCenter;
        internal bool CalcCheck = true;
        internal Code128CharSets Code128CharSet = Code128CharSets.C128Auto;
        internal Color BackColor = Color.White;
        internal Color ForeColor = Color.Black;
        internal Color TextColor = Color.Black;
        internal Font Font = new Font("Arial", 10f);
        internal bool Transparent;
        /// <summary>
        /// The EAN layouts, for EAN/UPC symbols (others centre their text): TxtEAN1 one
        /// line centred under the symbol; TxtEAN2 the standard one, each digit under its symbol
        /// character between the guard bars, the first digit of EAN-13, UPC-A and UPC-E left of the
        /// symbol and the UPC-A and UPC-E check digit right of it; TxtEAN3 as TxtEAN2, with the quiet
        /// zone marks of EAN-13 ('>') and EAN-8 ('<' and '>') when quiet zones are shown.
        /// </summary>
        internal TextAlignment TextAlign = TextAlignment.TxtEAN2;
        internal bool ShowCheck = true;
        internal bool ShowGuard = true;
        internal bool ShowStSt;
        internal bool ShowText = true;
        internal bool TextBottomTop = true;                                 // true puts the text below the bars
        internal bool TxtFullIndents = true;
        internal bool ShowQuietZone = true;
        internal bool NonPrintingToTxt = true;
        internal int JPEGQuality = 100;
        internal int BarWidthReduction;                                     // percent of a module
        internal double Wide2NarrowRatio = 3d;

        /// <summary>
        /// Whether BarText can be encoded in BarType.
        /// </summary>
        internal bool IsBarTextOk
        {
            get
            {
                return this.Encode() != null;
            }
        }

        /// <summary>
        /// The width in pixels at one pixel a module, or 0 when the text cannot be
        /// encoded.
        /// </summary>
        internal int MinBarcodeWidth
        {
            get
            {
                BarPattern p = this.Encode();
                return p == null ? 0 : (int)Math.Ceiling(this.Modules(p) - 1e-9);
            }
        }

        internal bool Turned
        {
            get
            {
                return this.Orientation == Orientations.Degrees90 || this.Orientation == Orientations.Degrees270;
            }
        }

        /// <summary>
        /// The symbol for the current settings, with its text made printable, or null when the text
        /// cannot be encoded.
        /// </summary>
        internal BarPattern Encode()
        {
            string text = this.BarText ?? "";
            BarPattern p;
            switch (this.BarType)
            {
                case BarcodeTypes.Code128:
                    p = Code128Encoder.Encode(text, this.Code128CharSet);
                    break;
                case BarcodeTypes.UCCEAN128:
                    p = Code128Encoder.EncodeGs1(text);
                    break;
                case BarcodeTypes.SSCC18:
                    p = Code128Encoder.EncodeGs1Number("00", 18, text, this.CalcCheck, this.ShowCheck);
                    break;
                case BarcodeTypes.EAN14:
                    p = Code128Encoder.EncodeGs1Number("01", 14, text, this.CalcCheck, this.ShowCheck);
                    break;
                case BarcodeTypes.EAN8:
                case BarcodeTypes.EAN13:
                case BarcodeTypes.UPCA:
                case BarcodeTypes.UPCE:
                case BarcodeTypes.EANAdd2:
                case BarcodeTypes.EANAdd5:
                    p = EanUpcEncoder.Encode(this.BarType, text, this.CalcCheck, this.ShowCheck);
                    break;
                default:
                    p = LinearSymbologies.Encode(this.BarType, text, this.CalcCheck, this.ShowCheck, this.ShowStSt, this.Wide2NarrowRatio);
                    break;
            }
            if (p != null)
            {
                p.Text = this.Printable(p.Text);
            }
            return p;
        }

        /// <summary>
        /// Control characters and FNC1 to FNC4 become names in angle brackets with NonPrintingToTxt,
        /// and are left out of the text without it.
        /// </summary>
        private string Printable(string text)
        {
            string[] names = ControlNames.Split(' ');
            StringBuilder sb = new StringBuilder();
            foreach (char c in text)
            {
                string name = c < ' ' ? names[c] : c == 127 ? "DEL" : c >= '\u00f1' && c <= '\u00f4' ? "FNC" + (c - '\u00f0') : null;
                if (name == null)
                {
                    sb.Append(c);
                }
                else if (this.NonPrintingToTxt)
                {
                    sb.Append('<').Append(name).Append('>');
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Bit 1: a digit is printed left of the guard bars; bit 2: one right of them.
        /// </summary>
        private int Outside()
        {
            bool upc = this.BarType == BarcodeTypes.UPCA || this.BarType == BarcodeTypes.UPCE;
            if (!this.ShowText || this.TextAlign != TextAlignment.TxtEAN2 && this.TextAlign != TextAlignment.TxtEAN3 || !upc && this.BarType != BarcodeTypes.EAN13)
            {
                return 0;
            }
            return upc && this.ShowCheck ? 3 : 1;
        }

        /// <summary>
        /// Modules beside the bars: the quiet zones when shown, room for a digit printed outside
        /// (eight modules), and side bearer bars.
        /// </summary>
        private void Margins(BarPattern p, out double left, out double right)
        {
            int outside = this.Outside();
            double bearer = p.Bearer && this.ShowQuietZone ? BearerModules : 0;
            left = Math.Max(this.ShowQuietZone ? p.QuietLeft : 0, (outside & 1) * 8) + bearer;
            right = Math.Max(this.ShowQuietZone ? p.QuietRight : 0, (outside & 2) * 4) + bearer;
        }

        /// <summary>
        /// The whole width of the symbol in modules, margins included.
        /// </summary>
        internal double Modules(BarPattern p)
        {
            double left, right;
            this.Margins(p, out left, out right);
            return Sum(p) + left + right;
        }

        private static double Sum(BarPattern p)
        {
            double sum = 0;
            foreach (double w in p.Widths)
            {
                sum += w;
            }
            return sum;
        }

        /// <summary>
        /// The stretches between guard bar groups, where EAN/UPC digits go, as pairs of positions in
        /// modules from the first bar.
        /// </summary>
        private static List<double> Areas(BarPattern p)
        {
            List<double> areas = new List<double>();
            double pos = 0, guardEnd = -1;
            bool data = false;
            for (int i = 0; i < p.Widths.Count; pos += (double)p.Widths[i++])
            {
                if (i % 2 != 0)
                {
                    continue;
                }
                if ((int)p.Heights[i] != BarPattern.HGuard)
                {
                    data = true;
                    continue;
                }
                if (data && guardEnd >= 0)
                {
                    areas.Add(guardEnd);
                    areas.Add(pos);
                }
                data = false;
                guardEnd = pos + (double)p.Widths[i];
            }
            return areas;
        }

        /// <summary>
        /// Device pixels one unit of g covers horizontally, or vertically. Display units count as
        /// pixels, as they are on screens and bitmaps (DrawBarcodeToSize draws in points).
        /// </summary>
        private static double DevicePixels(Graphics g, bool vertical)
        {
            float[] m;
            using (Matrix t = g.Transform)
            {
                m = t.Elements;
            }
            double dpi = vertical ? g.DpiY : g.DpiX;
            GraphicsUnit u = g.PageUnit;
            double unit = u == GraphicsUnit.Point ? dpi / 72 : u == GraphicsUnit.Inch ? dpi : u == GraphicsUnit.Document ? dpi / 300 : u == GraphicsUnit.Millimeter ? dpi / 25.4 : 1;
            return unit * g.PageScale * (vertical ? Math.Sqrt(m[2] * m[2] + m[3] * m[3]) : Math.Sqrt(m[0] * m[0] + m[1] * m[1]));
        }

        /// <summary>
        /// Paints the whole rectangle: the background unless Transparent, then the symbol. The font
        /// size is multiplied by fontScale.
        /// </summary>
        internal void Paint(Graphics g, Rectangle rc, double fontScale)
        {
            this.Draw(g, rc, fontScale);
        }

        internal void Draw(Graphics g, RectangleF rc, double fontScale)
        {
            if (!this.Transparent)
            {
                using (Brush back = new SolidBrush(this.BackColor))
                {
                    g.FillRectangle(back, rc);
                }
            }
            BarPattern p = this.Encode();
            if (p == null || rc.Width <= 0 || rc.Height <= 0)
            {
                return;
            }
            bool turned = this.Turned;
            double ppu = DevicePixels(g, turned);
            float w = turned ? rc.Height : rc.Width, h = turned ? rc.Width : rc.Height;
            Font font = fontScale == 1d ? this.Font : new Font(this.Font.FontFamily, (float)(this.Font.Size * fontScale), this.Font.Style, this.Font.Unit);
            GraphicsState state = g.Save();
            try
            {
                g.TranslateTransform(rc.X + rc.Width / 2f, rc.Y + rc.Height / 2f);
                g.RotateTransform((float)this.Orientation);
                g.TranslateTransform(-w / 2f, -h / 2f);
                this.DrawSymbol(g, p, w, h, ppu, font);
            }
            finally
            {
                g.Restore(state);
                if (font != this.Font)
                {
                    font.Dispose();
                }
            }
        }

        /// <summary>
        /// Draws the symbol unrotated into (0, 0, w, h). Modules of a pixel or more are snapped to
        /// whole device pixels (ppu a unit), which may leave room that BarAlign distributes.
        /// </summary>
        private void DrawSymbol(Graphics g, BarPattern p, float w, float h, double ppu, Font font)
        {
            double left, right;
            this.Margins(p, out left, out right);
            double bars = Sum(p), x = w / (bars + left + right);
            bool snap = x * ppu >= 1d;
            if (snap)
            {
                x = Math.Floor(x * ppu + 1e-6) / ppu;
            }
            BarAlignment align = this.BarAlign;
            // Alignment is on the screen: turned by 180 or 270 degrees the symbol's left is on the right or bottom.
            if (this.Orientation == Orientations.Degrees180 || this.Orientation == Orientations.Degrees270)
            {
                align = align == BarAlignment.BarLeft ? BarAlignment.BarRight : align == BarAlignment.BarRight ? BarAlignment.BarLeft : align;
            }
            double free = w - (bars + left + right) * x;
            double frame = align == BarAlignment.BarLeft ? 0 : align == BarAlignment.BarRight ? free : free / 2;
            frame = snap ? Math.Floor(frame * ppu + 0.5) / ppu : frame;
            double x0 = frame + left * x, x1 = x0 + bars * x;
            string text = this.ShowText ? p.Text : "";
            double th = text.Length > 0 ? font.GetHeight(g.DpiY) / ppu : 0;
            double bw = p.Bearer ? BearerModules * x : 0, top = bw, bottom = h - th - bw;
            List<double> areas = Areas(p);
            bool eanText = th > 0 && areas.Count > 0 && (this.TextAlign == TextAlignment.TxtEAN2 || this.TextAlign == TextAlignment.TxtEAN3);
            // Normal bars end at barEnd; guard bars reach into the EAN text, or 5 modules further otherwise.
            double barEnd = bottom, guardEnd = eanText ? bottom + th / 2 : bottom;
            if (!eanText && this.ShowGuard && p.Heights.Contains(BarPattern.HGuard))
            {
                barEnd = bottom - Math.Min(5 * x, (bottom - top) / 10);
            }
            double shortTop = barEnd - (barEnd - top) * 0.4, red = this.BarWidthReduction * x / 200;
            using (Brush fore = new SolidBrush(this.ForeColor))
            {
                void Fill(double l, double t, double r, double b)
                {
                    if (snap)
                    {
                        l = Math.Floor(l * ppu + 0.5) / ppu;
                        r = Math.Max(Math.Floor(r * ppu + 0.5), l * ppu + 1) / ppu;
                    }
                    g.FillRectangle(fore, (float)l, (float)(this.TextBottomTop ? t : h - b), (float)(r - l), (float)(b - t));
                }

                double pos = x0;
                for (int i = 0; i < p.Widths.Count; pos += (double)p.Widths[i++] * x)
                {
                    int kind = (int)p.Heights[i];
                    if (i % 2 == 0)
                    {
                        Fill(pos + red, kind == BarPattern.HShort ? shortTop : top, pos + (double)p.Widths[i] * x - red, kind == BarPattern.HGuard && this.ShowGuard ? guardEnd : barEnd);
                    }
                }
                if (p.Bearer)
                {
                    double end = frame + (bars + left + right) * x;
                    Fill(frame, 0, end, bw);
                    Fill(frame, bottom, end, bottom + bw);
                    if (this.ShowQuietZone)
                    {
                        Fill(frame, 0, frame + bw, bottom + bw);
                        Fill(end - bw, 0, end, bottom + bw);
                    }
                }
            }
            if (th > 0)
            {
                this.DrawText(g, text, font, (float)(font.SizeInPoints * g.DpiY / 72 / ppu), (float)(this.TextBottomTop ? h - th : 0), x0, x1, x, eanText ? areas : null);
            }
        }

        /// <summary>
        /// Draws the text, em units high, in the band at y under the bars from x0 to x1 (modules of
        /// x), in the EAN areas when given. The text is filled as outlines, which every device
        /// places in the same units as the bars; Mono's DrawString does not on printers or in points.
        /// </summary>
        private void DrawText(Graphics g, string text, Font font, float em, float y, double x0, double x1, double x, List<double> areas)
        {
            using (Brush brush = new SolidBrush(this.TextColor))
            using (StringFormat sf = new StringFormat(StringFormat.GenericTypographic))
            {
                sf.FormatFlags |= StringFormatFlags.NoWrap | StringFormatFlags.NoClip | StringFormatFlags.MeasureTrailingSpaces;
                void Put(string s, double at, StringAlignment a)
                {
                    sf.Alignment = a;
                    using (GraphicsPath path = new GraphicsPath())
                    {
                        path.AddString(s, font.FontFamily, (int)font.Style, em, new PointF((float)at, y), sf);
                        SmoothingMode mode = g.SmoothingMode;
                        g.SmoothingMode = SmoothingMode.AntiAlias;
                        g.FillPath(brush, path);
                        g.SmoothingMode = mode;
                    }
                }
                float Width(string s)
                {
                    using (GraphicsPath path = new GraphicsPath())
                    {
                        path.AddString(s, font.FontFamily, (int)font.Style, em, PointF.Empty, sf);
                        return path.GetBounds().Width;
                    }
                }

                if (areas != null)
                {
                    int outside = this.Outside();
                    if ((outside & 1) != 0)
                    {
                        Put(text.Substring(0, 1), x0 - 4.5 * x, StringAlignment.Center);
                        text = text.Substring(1);
                    }
                    if ((outside & 2) != 0)
                    {
                        Put(text.Substring(text.Length - 1), x1 + 4.5 * x, StringAlignment.Center);
                        text = text.Remove(text.Length - 1);
                    }
                    // Each area holds one digit per 7 modules, each centred under its symbol character.
                    for (int k = 0, c = 0; k < areas.Count; k += 2)
                    {
                        int cells = Math.Max(1, (int)((areas[k + 1] - areas[k]) / 7));
                        double cell = (areas[k + 1] - areas[k]) * x / cells;
                        for (int j = 0; j < cells && c < text.Length; j++)
                        {
                            Put(text.Substring(c++, 1), x0 + areas[k] * x + (j + 0.5) * cell, StringAlignment.Center);
                        }
                    }
                    if (this.TextAlign == TextAlignment.TxtEAN3 && this.ShowQuietZone && (this.BarType == BarcodeTypes.EAN13 || this.BarType == BarcodeTypes.EAN8))
                    {
                        Put(">", x1 + 4 * x, StringAlignment.Center);
                        if (this.BarType == BarcodeTypes.EAN8)
                        {
                            Put("<", x0 - 4 * x, StringAlignment.Center);
                        }
                    }
                }
                else if (this.TextAlign == TextAlignment.TxtLeft)
                {
                    Put(text, x0, StringAlignment.Near);
                }
                else if (this.TextAlign == TextAlignment.TxtRight)
                {
                    Put(text, x1, StringAlignment.Far);
                }
                else if (this.TextAlign == TextAlignment.TxtFull)
                {
                    // The characters evenly spaced over the bars: in equal cells with indents, else
                    // the first and last flush with the ends.
                    int n = text.Length;
                    double a = x0, b = x1;
                    if (this.TxtFullIndents)
                    {
                        a += (x1 - x0) / n / 2;
                        b -= (x1 - x0) / n / 2;
                    }
                    else
                    {
                        a += Width(text.Substring(0, 1)) / 2;
                        b -= Width(text.Substring(n - 1)) / 2;
                    }
                    for (int i = 0; i < n; i++)
                    {
                        Put(text.Substring(i, 1), n == 1 ? (a + b) / 2 : a + i * (b - a) / (n - 1), StringAlignment.Center);
                    }
                }
                else
                {
                    Put(text, (x0 + x1) / 2, StringAlignment.Center);
                }
            }
        }
    }
}
