using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Barcodes.Barcode;

namespace Barcodes.Engine
{
    /// <summary>
    /// Behind BarcodeControl: holds the settings (its renderer) and puts the symbol into image files, on the
    /// clipboard and onto any Graphics at a given size.
    /// </summary>
    internal sealed class BarcodeEngine
    {
        private BarcodeRenderer renderer = new BarcodeRenderer();

        internal BarcodeRenderer GetRenderer()
        {
            return this.renderer;
        }

        /// <summary>
        /// Sets BarType, which GetRenderer().BarType reads back.
        /// </summary>
        internal BarcodeTypes BarType
        {
            set
            {
                this.renderer.BarType = value;
            }
        }

        /// <summary>
        /// Saves the symbol, cx by cy in dm at lRes dots per inch; the format follows the extension
        /// (bmp, png, gif, jpg/jpeg at JPEGQuality, tif/tiff).
        /// </summary>
        internal ErrorCodes SaveToImageFile(double cx, double cy, string sFileName, int lRes, Dimensions dm)
        {
            int dot = sFileName == null ? -1 : sFileName.LastIndexOf('.');
            string ext = dot < 0 ? "" : sFileName.Substring(dot).ToLowerInvariant();
            ImageFormat format = ext == ".bmp" ? ImageFormat.Bmp : ext == ".png" ? ImageFormat.Png : ext == ".gif" ? ImageFormat.Gif :
                ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : ext == ".tif" || ext == ".tiff" ? ImageFormat.Tiff : null;
            if (format == null || lRes <= 0 || !Enum.IsDefined(typeof(Dimensions), dm))
            {
                return ErrorCodes.EC_INVALIDARG;
            }
            int w = (int)Math.Round(Inches(cx, dm, lRes) * lRes), h = (int)Math.Round(Inches(cy, dm, lRes) * lRes);
            ErrorCodes ec = this.Check(w, h);
            if (ec != ErrorCodes.EC_OK)
            {
                return ec;
            }
            try
            {
                using (Bitmap bmp = this.Render(w, h, lRes, format == ImageFormat.Png))
                {
                    if (format == ImageFormat.Jpeg)
                    {
                        using (EncoderParameters ep = new EncoderParameters(1))
                        {
                            ep.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)this.renderer.JPEGQuality);
                            bmp.Save(sFileName, Array.Find(ImageCodecInfo.GetImageEncoders(), c => c.FormatID == ImageFormat.Jpeg.Guid), ep);
                        }
                    }
                    else
                    {
                        bmp.Save(sFileName, format);
                    }
                }
                return ErrorCodes.EC_OK;
            }
            catch (Exception)
            {
                return ErrorCodes.EC_FAIL;
            }
        }

        /// <summary>
        /// A bitmap of cx by cy pixels on the clipboard.
        /// </summary>
        internal ErrorCodes CopyToClipboard(int cx, int cy)
        {
            ErrorCodes ec = this.Check(cx, cy);
            if (ec != ErrorCodes.EC_OK)
            {
                return ec;
            }
            try
            {
                // The clipboard may read the bitmap later, so it is not disposed here.
                Clipboard.SetImage(this.Render(cx, cy, 96, false));
                return ErrorCodes.EC_OK;
            }
            catch (Exception)
            {
                return ErrorCodes.EC_FAIL;
            }
        }

        /// <summary>
        /// As below, on a device context.
        /// </summary>
        internal ErrorCodes DrawBarcodeToSize(double x, double y, double cx, double cy, Dimensions dm, IntPtr hDC)
        {
            if (hDC == IntPtr.Zero)
            {
                return ErrorCodes.EC_INVALIDARG;
            }
            try
            {
                using (Graphics gr = Graphics.FromHdc(hDC))
                {
                    return this.DrawBarcodeToSize(x, y, cx, cy, dm, gr);
                }
            }
            catch (Exception)
            {
                return ErrorCodes.EC_FAIL;
            }
        }

        /// <summary>
        /// At x, y, cx by cy in dm, pixels being the device's. It draws in points,
        /// whatever the page unit of gr, because display units are pixels on screens but hundredths
        /// of an inch on printers.
        /// </summary>
        internal ErrorCodes DrawBarcodeToSize(double x, double y, double cx, double cy, Dimensions dm, Graphics gr)
        {
            if (gr == null || !Enum.IsDefined(typeof(Dimensions), dm))
            {
                return ErrorCodes.EC_INVALIDARG;
            }
            GraphicsUnit unit = gr.PageUnit;
            float scale = gr.PageScale;
            try
            {
                gr.PageUnit = GraphicsUnit.Point;
                gr.PageScale = 1f;
                RectangleF rc = new RectangleF((float)(Inches(x, dm, gr.DpiX) * 72), (float)(Inches(y, dm, gr.DpiY) * 72),
                    (float)(Inches(cx, dm, gr.DpiX) * 72), (float)(Inches(cy, dm, gr.DpiY) * 72));
                ErrorCodes ec = this.Check((int)Math.Round(rc.Width * gr.DpiX / 72), (int)Math.Round(rc.Height * gr.DpiY / 72));
                if (ec == ErrorCodes.EC_OK)
                {
                    this.renderer.Draw(gr, rc, 1d);
                }
                return ec;
            }
            catch (Exception)
            {
                return ErrorCodes.EC_FAIL;
            }
            finally
            {
                gr.PageUnit = unit;
                gr.PageScale = scale;
            }
        }

        /// <summary>
        /// The whole width of the symbol when each module is lModule (dmIn) wide,
        /// rounded to whole pixels at the resolution along the symbol (xRes, or yRes when turned).
        /// </summary>
        internal ErrorCodes GetBarcodeWidth(double lModule, int xRes, int yRes, Dimensions dmIn, Dimensions dmOut, out double width)
        {
            width = 0;
            if (lModule <= 0 || xRes <= 0 || yRes <= 0 || !Enum.IsDefined(typeof(Dimensions), dmIn) || !Enum.IsDefined(typeof(Dimensions), dmOut))
            {
                return ErrorCodes.EC_INVALIDARG;
            }
            BarPattern p = this.renderer.Encode();
            if (p == null)
            {
                return ErrorCodes.EC_INVALIDDATATOENCODE;
            }
            int res = this.renderer.Turned ? yRes : xRes;
            double module = Math.Max(1, Math.Floor(Inches(lModule, dmIn, res) * res + 0.5));
            double inches = Math.Ceiling(this.renderer.Modules(p) * module - 1e-9) / res;
            width = dmOut == Dimensions.dmPixels ? inches * res : inches / Inches(1, dmOut, res);
            return ErrorCodes.EC_OK;
        }

        /// <summary>
        /// A length in dm as inches; pixels at res dots per inch.
        /// </summary>
        private static double Inches(double value, Dimensions dm, double res)
        {
            return dm == Dimensions.dmMils ? value / 1000 : dm == Dimensions.dmMM ? value / 25.4 : dm == Dimensions.dmPixels ? value / res : value;
        }

        /// <summary>
        /// Whether the text can be encoded and a symbol fits w by h pixels (a pixel a module at least).
        /// </summary>
        private ErrorCodes Check(int w, int h)
        {
            if (w <= 0 || h <= 0)
            {
                return ErrorCodes.EC_INVALIDSIZE;
            }
            int min = this.renderer.MinBarcodeWidth;
            if (min == 0)
            {
                return ErrorCodes.EC_INVALIDDATATOENCODE;
            }
            return (this.renderer.Turned ? h : w) < min ? ErrorCodes.EC_INVALIDSIZE : ErrorCodes.EC_OK;
        }

        /// <summary>
        /// The symbol on a w by h bitmap of dpi dots per inch, the font scaled to that resolution.
        /// A transparent symbol gets a white background unless keepAlpha.
        /// </summary>
        private Bitmap Render(int w, int h, int dpi, bool keepAlpha)
        {
            Bitmap bmp = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                if (this.renderer.Transparent && !keepAlpha)
                {
                    g.Clear(Color.White);
                }
                this.renderer.Paint(g, new Rectangle(0, 0, w, h), dpi / g.DpiY);
            }
            bmp.SetResolution(dpi, dpi);
            return bmp;
        }
    }
}
